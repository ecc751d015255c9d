Option Strict Off
Imports SCLib

Partial Public Class DB

#Region "Class DB"

#Region "List Kutaiheri"

#End Region

#Region "Command"

#Region "Write"

    ''' <summary>
    ''' BLDSTDxStructureクラス下のデータをSBIDBに書き込む
    ''' </summary>
    ''' <param name="wdata">書き込むデータ</param>
    ''' <returns>0 ; success</returns>
    Public Function WriteBLDSTD(ByVal wdata As FileFormat.BLDSTDxStructure) As Integer

        ' Nested members of wdata are read with no Nothing checks. If any member read below is
        ' Nothing, or an indexed array is too short, an exception leaves this method after the
        ' connection is opened, and the Close below is not reached.
        If Me.AutoAccess Then
            ' Opening here lets ExecuteCoreBatch and every InsertRecord below run through
            ' _command. With AutoAccess False this method opens nothing and closes nothing, so the
            ' caller must open the connection before the call and close it afterwards.
            ' ExecuteCoreBatch's Boolean result is not checked, so the inserts below still run
            ' when that batch caught an exception.
            Me.Open()
        End If

        ' This runs before wdata is checked, so it also runs when wdata is Nothing.
        Me.ExecuteCoreBatch()

        ' An Integer starts at 0, so a Nothing wdata returns 0, the success value, although no row
        ' is written.
        Dim ret As Integer

        ' With no data the method closes and returns here, so UpdateJobInfo and
        ' WritePolygonAndDetailArrays are skipped.
        If wdata Is Nothing Then
            ' The early exit closes under the same AutoAccess test as the final Close. On both
            ' normal return paths, a connection this method opened is closed again before it
            ' returns.
            If Me.AutoAccess Then
                ' ExecuteCoreBatch has already run its statements by this point. A call with
                ' Nothing therefore still applies that batch, even though no row is inserted
                ' afterwards.
                Me.Close()
            End If
            ' _succeeded is not touched on this path, so whatever it held from earlier calls is
            ' left as it was.
            Return ret
        End If

        ' These four locals are shared by every row. Each block sets all four before its
        ' InsertRecord call, so a block copied without one of the assignments would reuse the
        ' previous row's value.
        Dim item As String
        ' With Option Strict Off, a field of another type is converted implicitly to String when
        ' it is assigned here.
        Dim value As String
        ' item, value, tolerance and note are passed to InsertRecord as wWND, wSym, wTIT and wPAR.
        ' InsertRecord binds them to the WND, SYM, TIT and ELE parameters in that order. Swapping
        ' two assignments in any block stores the values under the wrong parameters, and no error
        ' is raised.
        Dim tolerance As String
        ' Every row is written with an empty note.
        Dim note As String

        ' Each of the 126 rows pairs a key from SqlQueryText with one field of wdata and one
        ' tolerance key. A new setting needs all three added together in this method.
        item = Queries.SqlQueryText.KutaiWallStretch()
        ' If WallStretch is numeric, the assignment goes through the Visual Basic string
        ' conversion, which formats with the current culture. For example, a Double 12.5 can be
        ' stored as "12,5" on a system that uses a comma as the decimal separator.
        value = wdata.Kutai.WallStretch
        ' TanTol is used only for the five Kutai rows from here through Diaphragm. Every other row
        ' uses TypeTol, AndoTol or AnchorMate.
        tolerance = Queries.SqlQueryText.TanTol()
        ' note is the fourth argument, wPAR, and is bound to ELE. It is reset to an empty string
        ' in every block, so no row carries over a note from another.
        note = ""
        ' Each later InsertRecord runs only while ret is 0, so the code of the first row that
        ' fails reaches the check after Close.
        ret = Me.InsertRecord(item, value, tolerance, note)

        ' From here on each insert is guarded by ret = 0, but the item, value and tolerance
        ' assignments are not. After a failure, every later field of wdata is still read and a
        ' Nothing member still throws, even though nothing more is inserted.
        item = Queries.SqlQueryText.KutaiGirderStretch()
        ' The key name and the field path differ here: PileStretch.Girder is stored under
        ' KutaiGirderStretch, and Beam and Slab follow the same pattern. This mapping exists only
        ' in this method.
        value = wdata.Kutai.PileStretch.Girder
        ' Each block fetches its tolerance key again instead of relying on the value left by the
        ' previous block. Blocks can therefore be reordered without changing which key a row
        ' receives.
        tolerance = Queries.SqlQueryText.TanTol()
        note = ""
        ' Example: this call returns 8 because the statement changed no rows. ret becomes 8 and
        ' the WallStretch row already executed is not undone here. Every later InsertRecord is
        ' skipped, the connection is still closed when AutoAccess is True, UpdateJobInfo is not
        ' run and 8 is returned.
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KutaiBeamStretch()
        value = wdata.Kutai.PileStretch.Beam
        tolerance = Queries.SqlQueryText.TanTol()
        note = ""
        ' InsertRecord sets _succeeded to False for any nonzero result, including 8. After a
        ' failed row, both that flag and the returned code report the failure.
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KutaiSlabStretch()
        value = wdata.Kutai.PileStretch.Slab
        tolerance = Queries.SqlQueryText.TanTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KutaiDiaphragm()
        value = wdata.Kutai.Diaphragm
        tolerance = Queries.SqlQueryText.TanTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KutaiPinAki()
        value = wdata.Kutai.PinAki
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        ' PinAki and Chihanryoku use TypeTol, and BuzaiConnectDist after them uses AndoTol.
        ' Counting TanTol above, the Kutai block uses three different tolerance keys.
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KutaiChihanryoku()
        value = wdata.Kutai.Chihanryoku
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KutaiBuzaiConnectDist()
        value = wdata.Kutai.BuzaiConnectDist
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        ' This ends the Kutai block, which writes eight rows in all. The Rebar rows begin next.
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarSiguHoopPitch()
        ' SiguHoop.Pitch uses AndoTol, while SiguHoop.Mate in the next row uses AnchorMate. The
        ' two members of SiguHoop are therefore written with different tolerance keys.
        value = wdata.Rebar.SiguHoop.Pitch
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarSiguHoopMate()
        value = wdata.Rebar.SiguHoop.Mate
        ' AnchorMate is the tolerance key for SiguHoop.Mate and for every U, D, L, R and Cir
        ' anchorage row. It is not used for MinKei, Top or Btm.
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarGBtmAnchor()
        ' Rebar.GBtmAnchor is a different member from wdata.GBtmAnc, whose Top and Btm are written
        ' further down under the GBtmAncTop and GBtmAncBtm keys.
        value = wdata.Rebar.GBtmAnchor
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarCTopHook()
        ' CTopHook, like GBtmAnchor before it, is a single scalar member of Rebar written with
        ' TypeTol.
        value = wdata.Rebar.CTopHook
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarColumnTeichakuMinKei()
        ' The column anchorage group writes ten rows: MinKei, then U, D, L and R at indexes 1 and
        ' 2, then Cir.
        value = wdata.Rebar.ColumnTeichaku.MinKei
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarColumnTeichakuU1()
        ' The column anchorage arrays are read only at indexes 1 and 2. Index 0 is never written,
        ' and each of U, D, L and R needs an upper bound of at least 2.
        value = wdata.Rebar.ColumnTeichaku.U(1)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarColumnTeichakuU2()
        ' The key name carries the index, so RebarColumnTeichakuU2 pairs with U(2). An array with
        ' an upper bound of 1 raises an index exception here, after the U1 row has already been
        ' handled.
        value = wdata.Rebar.ColumnTeichaku.U(2)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarColumnTeichakuD1()
        value = wdata.Rebar.ColumnTeichaku.D(1)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarColumnTeichakuD2()
        ' The U, D, L, R order used here is the same order used for the GStpX and GStpY rows in
        ' the Kaburi block.
        value = wdata.Rebar.ColumnTeichaku.D(2)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarColumnTeichakuL1()
        value = wdata.Rebar.ColumnTeichaku.L(1)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarColumnTeichakuL2()
        value = wdata.Rebar.ColumnTeichaku.L(2)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarColumnTeichakuR1()
        value = wdata.Rebar.ColumnTeichaku.R(1)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarColumnTeichakuR2()
        value = wdata.Rebar.ColumnTeichaku.R(2)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarColumnTeichakuCir()
        ' Cir is a scalar member, unlike the U, D, L and R arrays, so no index bound applies to
        ' this row.
        value = wdata.Rebar.ColumnTeichaku.Cir
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarGirderTeichakuMinKei()
        ' The girder anchorage group writes nine rows: MinKei, U and D at indexes 1 to 3, then Top
        ' and Btm. Unlike the column group, it has no L, R or Cir rows.
        value = wdata.Rebar.GirderTeichaku.MinKei
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarGirderTeichakuU1()
        ' The girder anchorage U and D arrays are read at indexes 1 to 3, so both need an upper
        ' bound of at least 3. Index 0 is never written.
        value = wdata.Rebar.GirderTeichaku.U(1)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarGirderTeichakuU2()
        value = wdata.Rebar.GirderTeichaku.U(2)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarGirderTeichakuU3()
        ' U(3) is the first read that needs an upper bound of 3. With only two entries the
        ' exception comes here, after the U1 and U2 rows have already been handled.
        value = wdata.Rebar.GirderTeichaku.U(3)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarGirderTeichakuD1()
        value = wdata.Rebar.GirderTeichaku.D(1)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarGirderTeichakuD2()
        value = wdata.Rebar.GirderTeichaku.D(2)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarGirderTeichakuD3()
        value = wdata.Rebar.GirderTeichaku.D(3)
        tolerance = Queries.SqlQueryText.AnchorMate()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        ' Top and Btm use TypeTol, unlike the U and D anchorage rows above, which use AnchorMate.
        item = Queries.SqlQueryText.RebarGirderTeichakuTop()
        value = wdata.Rebar.GirderTeichaku.Top
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarGirderTeichakuBtm()
        value = wdata.Rebar.GirderTeichaku.Btm
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.RebarTeichakuType()
        ' TeichakuType is a member of Rebar itself, not of either anchorage group, and it is the
        ' last Rebar row.
        value = wdata.Rebar.TeichakuType
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiListZuHoop()
        ' Every Kaburi row, from ListZu.Hoop through the FGStpY rows, uses AndoTol. No other
        ' tolerance key appears in this block.
        value = wdata.Kaburi.ListZu.Hoop
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiListZuStpU()
        value = wdata.Kaburi.ListZu.StpU
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiListZuStpD()
        value = wdata.Kaburi.ListZu.StpD
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiListZuStpLR()
        ' ListZu has a single StpLR member covering both sides. GStpX, GStpY, FGStpX and FGStpY
        ' below each have separate L and R members.
        value = wdata.Kaburi.ListZu.StpLR
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiFCom()
        value = wdata.Kaburi.FCom
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiFTop()
        value = wdata.Kaburi.FTop
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiFBtm()
        value = wdata.Kaburi.FBtm
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiHoop()
        ' Kaburi.Hoop is a different member from ListZu.Hoop above and is stored under its own
        ' KaburiHoop key.
        value = wdata.Kaburi.Hoop
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        ' GStpX values go under the ...Back keys in U, D, L, R order, and GStpY values go under
        ' the matching ...Frnt keys. The FGStpX and FGStpY rows below follow the same pairing.
        item = Queries.SqlQueryText.KaburiGirderStpUpBack()
        ' The U, D, L and R of GStpX are read as named members, not array indexes, so no bound
        ' applies. The same holds for GStpY, FGStpX and FGStpY.
        value = wdata.Kaburi.GStpX.U
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiGirderStpDownBack()
        value = wdata.Kaburi.GStpX.D
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiGirderStpLeftBack()
        value = wdata.Kaburi.GStpX.L
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiGirderStpRightBack()
        value = wdata.Kaburi.GStpX.R
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiGirderStpUpFrnt()
        value = wdata.Kaburi.GStpY.U
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiGirderStpDownFrnt()
        value = wdata.Kaburi.GStpY.D
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiGirderStpLeftFrnt()
        value = wdata.Kaburi.GStpY.L
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiGirderStpRightFrnt()
        value = wdata.Kaburi.GStpY.R
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiFGirderStpUpBack()
        ' Kaburi has four such side groups, GStpX, GStpY, FGStpX and FGStpY, which give sixteen
        ' rows under sixteen distinct keys.
        value = wdata.Kaburi.FGStpX.U
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiFGirderStpDownBack()
        value = wdata.Kaburi.FGStpX.D
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiFGirderStpLeftBack()
        value = wdata.Kaburi.FGStpX.L
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiFGirderStpRightBack()
        value = wdata.Kaburi.FGStpX.R
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiFGirderStpUpFrnt()
        value = wdata.Kaburi.FGStpY.U
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiFGirderStpDownFrnt()
        value = wdata.Kaburi.FGStpY.D
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiFGirderStpLeftFrnt()
        value = wdata.Kaburi.FGStpY.L
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.KaburiFGirderStpRightFrnt()
        value = wdata.Kaburi.FGStpY.R
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        ' The Hokyo fields are stored under UmeModoshi keys. The girder block further down uses
        ' the same naming.
        item = Queries.SqlQueryText.ColumnFukasiUmeModoshiAtu1()
        ' Atu1 and Atu2 begin the eleven ColumnFukasi.Hokyo rows. These are Atu1 and Atu2, three
        ' Kei and Pitch pairs, then TeiType, TeiD and TeiMM.
        value = wdata.ColumnFukasi.Hokyo.Atu1
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiUmeModoshiAtu2()
        value = wdata.ColumnFukasi.Hokyo.Atu2
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        ' Kei and TeiType rows use TypeTol, while Atu, Pitch, TeiD and TeiMM rows use AndoTol. The
        ' girder block keeps the same split.
        item = Queries.SqlQueryText.ColumnFukasiUmeModoshiKei1()
        ' Kei and Pitch are written as interleaved pairs, Kei1 then Pitch1 and so on. Reordering
        ' these blocks changes only the insert order, not the key each value is stored under.
        value = wdata.ColumnFukasi.Hokyo.Kei1
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiUmeModoshiPitch1()
        value = wdata.ColumnFukasi.Hokyo.Pitch1
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiUmeModoshiKei2()
        value = wdata.ColumnFukasi.Hokyo.Kei2
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiUmeModoshiPitch2()
        value = wdata.ColumnFukasi.Hokyo.Pitch2
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiUmeModoshiKei3()
        value = wdata.ColumnFukasi.Hokyo.Kei3
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiUmeModoshiPitch3()
        value = wdata.ColumnFukasi.Hokyo.Pitch3
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiUmeModoshiTeiType()
        value = wdata.ColumnFukasi.Hokyo.TeiType
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiUmeModoshiTeiD()
        value = wdata.ColumnFukasi.Hokyo.TeiD
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiUmeModoshiTeiMM()
        value = wdata.ColumnFukasi.Hokyo.TeiMM
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        ' Both the flag row and its value row are written whatever the flag holds.
        item = Queries.SqlQueryText.ColumnFukasiHoopKeiFlag()
        ' The Hoop group writes eight rows: KeiFlag, Kei, PitchFlag, Pitch, TeiType, TeiD, TeiMM
        ' and Kaburi. GirderFukasi.Stp further down writes the same eight members in the same
        ' order with the same tolerance keys.
        value = wdata.ColumnFukasi.Hoop.KeiFlag
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiHoopKei()
        value = wdata.ColumnFukasi.Hoop.Kei
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiHoopPitchFlag()
        ' PitchFlag uses TypeTol, like the two Kei rows. The Pitch row it goes with uses AndoTol.
        value = wdata.ColumnFukasi.Hoop.PitchFlag
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiHoopPitch()
        value = wdata.ColumnFukasi.Hoop.Pitch
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiHoopTeiType()
        value = wdata.ColumnFukasi.Hoop.TeiType
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiHoopTeiD()
        value = wdata.ColumnFukasi.Hoop.TeiD
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiHoopTeiMM()
        value = wdata.ColumnFukasi.Hoop.TeiMM
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.ColumnFukasiHoopKaburi()
        ' ColumnFukasi.Hoop.Kaburi is a separate member from the Kaburi group written earlier, and
        ' it is stored under its own ColumnFukasiHoopKaburi key.
        value = wdata.ColumnFukasi.Hoop.Kaburi
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiUmeModoshiAtu1()
        ' The GirderFukasi block starts here and repeats the ColumnFukasi layout. It writes eleven
        ' Hokyo rows, then eight Stp rows where the column block had Hoop, then two Hara rows.
        value = wdata.GirderFukasi.Hokyo.Atu1
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiUmeModoshiAtu2()
        value = wdata.GirderFukasi.Hokyo.Atu2
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiUmeModoshiKei1()
        value = wdata.GirderFukasi.Hokyo.Kei1
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiUmeModoshiPitch1()
        value = wdata.GirderFukasi.Hokyo.Pitch1
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiUmeModoshiKei2()
        value = wdata.GirderFukasi.Hokyo.Kei2
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiUmeModoshiPitch2()
        value = wdata.GirderFukasi.Hokyo.Pitch2
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiUmeModoshiKei3()
        value = wdata.GirderFukasi.Hokyo.Kei3
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiUmeModoshiPitch3()
        value = wdata.GirderFukasi.Hokyo.Pitch3
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiUmeModoshiTeiType()
        value = wdata.GirderFukasi.Hokyo.TeiType
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiUmeModoshiTeiD()
        value = wdata.GirderFukasi.Hokyo.TeiD
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiUmeModoshiTeiMM()
        value = wdata.GirderFukasi.Hokyo.TeiMM
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiStpKeiFlag()
        value = wdata.GirderFukasi.Stp.KeiFlag
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiStpKei()
        value = wdata.GirderFukasi.Stp.Kei
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiStpPitchFlag()
        value = wdata.GirderFukasi.Stp.PitchFlag
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiStpPitch()
        value = wdata.GirderFukasi.Stp.Pitch
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiStpTeiType()
        value = wdata.GirderFukasi.Stp.TeiType
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiStpTeiD()
        value = wdata.GirderFukasi.Stp.TeiD
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiStpTeiMM()
        value = wdata.GirderFukasi.Stp.TeiMM
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiStpKaburi()
        ' Example: if this insert hits a SQLite error, ret holds that error code. The Hara,
        ' BarJoint, GBtmAnc, PlateNutUse, GirderRebar and BeamRebar fields are then still read but
        ' not inserted.
        value = wdata.GirderFukasi.Stp.Kaburi
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiHaraKeiFlag()
        ' Hara has only KeiFlag and Kei, both with TypeTol. Unlike Stp and Hoop, it has no pitch,
        ' anchorage or cover rows.
        value = wdata.GirderFukasi.Hara.KeiFlag
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderFukasiHaraKei()
        value = wdata.GirderFukasi.Hara.Kei
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BarJointKei1()
        ' The six rows from BarJoint.Kei1 through PlateNutUse all use TypeTol.
        value = wdata.BarJoint.Kei1
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BarJointKei2()
        value = wdata.BarJoint.Kei2
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BarJointRank()
        value = wdata.BarJoint.Rank
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GBtmAncTop()
        value = wdata.GBtmAnc.Top
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GBtmAncBtm()
        value = wdata.GBtmAnc.Btm
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.PlateNutUse()
        ' PlateNutUse is read straight from wdata, not from a nested group. It is the only row in
        ' the method that depends on no member of wdata being non-Nothing.
        value = wdata.PlateNutUse
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        ' Nige is read through the named members U1 to D3 rather than through arrays, so no index
        ' bound applies here.
        item = Queries.SqlQueryText.GirderRebarNigeU1()
        value = wdata.GirderRebar.Nige.U1
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderRebarNigeU2()
        value = wdata.GirderRebar.Nige.U2
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderRebarNigeU3()
        value = wdata.GirderRebar.Nige.U3
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderRebarNigeD1()
        value = wdata.GirderRebar.Nige.D1
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderRebarNigeD2()
        value = wdata.GirderRebar.Nige.D2
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderRebarNigeD3()
        value = wdata.GirderRebar.Nige.D3
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderRebarTopYochoTanbu()
        ' TopYocho has two members, Tanbu and Chuou, each stored under its own key with AndoTol.
        value = wdata.GirderRebar.TopYocho.Tanbu
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderRebarTopYochoChuou()
        value = wdata.GirderRebar.TopYocho.Chuou
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderRebarAnchorMinLength()
        ' AnchorMinLength sits directly on GirderRebar, not inside Nige, TopYocho or Hara.
        value = wdata.GirderRebar.AnchorMinLength
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderRebarHaraYocho()
        value = wdata.GirderRebar.Hara.Yocho
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderRebarHaraMinKEI()
        ' MinKEI is the only TypeTol row among the twelve GirderRebar rows; the other eleven use
        ' AndoTol.
        value = wdata.GirderRebar.Hara.MinKEI
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.GirderRebarHaraTeichaku()
        value = wdata.GirderRebar.Hara.Teichaku
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BeamRebarNigeU1()
        ' The BeamRebar block repeats the twelve GirderRebar rows with the same members, order and
        ' tolerance keys. Only the key prefix and the source object change.
        value = wdata.BeamRebar.Nige.U1
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BeamRebarNigeU2()
        value = wdata.BeamRebar.Nige.U2
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BeamRebarNigeU3()
        value = wdata.BeamRebar.Nige.U3
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BeamRebarNigeD1()
        value = wdata.BeamRebar.Nige.D1
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BeamRebarNigeD2()
        value = wdata.BeamRebar.Nige.D2
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BeamRebarNigeD3()
        value = wdata.BeamRebar.Nige.D3
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BeamRebarTopYochoTanbu()
        value = wdata.BeamRebar.TopYocho.Tanbu
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BeamRebarTopYochoChuou()
        value = wdata.BeamRebar.TopYocho.Chuou
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BeamRebarAnchorMinLength()
        value = wdata.BeamRebar.AnchorMinLength
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BeamRebarHaraYocho()
        value = wdata.BeamRebar.Hara.Yocho
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BeamRebarHaraMinKEI()
        ' As in the girder block, MinKEI is the one BeamRebar row that takes TypeTol.
        value = wdata.BeamRebar.Hara.MinKEI
        tolerance = Queries.SqlQueryText.TypeTol()
        note = ""
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        item = Queries.SqlQueryText.BeamRebarHaraTeichaku()
        value = wdata.BeamRebar.Hara.Teichaku
        tolerance = Queries.SqlQueryText.AndoTol()
        note = ""
        ' Example: if every call returns 0, ret is still 0 after this row and the refresh runs. If
        ' this call alone returns 10000 because a non-SQLite exception was caught, the earlier
        ' rows remain executed and 10000 is returned.
        If ret = 0 Then ret = Me.InsertRecord(item, value, tolerance, note)

        ' The connection is closed before the refresh below. When AutoAccess is True,
        ' UpdateJobInfo and WritePolygonAndDetailArrays therefore run after Close.
        If Me.AutoAccess Then
            ' Close runs even when ret is nonzero, so a failed row does not leave an AutoAccess
            ' connection open. Only an exception thrown while reading wdata above skips this
            ' Close.
            Me.Close()
        End If

        ' If any row returned a nonzero value, ret holds that first code here, the refresh is
        ' skipped and that value is returned.
        If ret = 0 Then
            ' UpdateJobInfo runs only when every insert returned 0. Nothing it returns is checked,
            ' so it cannot change the value this method returns.
            Me.UpdateJobInfo()
            ' WritePolygonAndDetailArrays is called after UpdateJobInfo, and nothing it returns is
            ' checked either.
            Me.WritePolygonAndDetailArrays(True)
        End If

        ' The result is the code from the first failing InsertRecord call, or 0 when every row
        ' was written or wdata was Nothing.
        Return ret

    End Function

#End Region

#End Region

#End Region

End Class
