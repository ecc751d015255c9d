' Writes one 構台基本データ record by storing each field of the supplied structure as its own keyed row
' through SaveRecord, in a fixed order. Before writing, it points DBname at the table file if it
' is not already set to it. When AutoAccess is set, it opens the connection first and closes it on
' every exit path. The SaveRecord calls are chained on a shared return code, so the first nonzero
' result skips all later fields. UpdateJobInfo runs only after every field has been saved.
Imports System.Data.SQLite
Imports GarroLor.Queries

Partial Public Class DB
    ''' <summary>
    ''' 構台基本データテーブルの1レコードをセットします
    ''' </summary>
    ''' <param name="wdata">構台基本データテーブル構造体</param>
    ''' <returns>0:正常</returns>
    Public Function WriteTblBldStd(ByVal wdata As FileFormat.BLDSTDxStructure) As Integer
        ' Falls back to BasicTool.TableFile when DBname is empty or does not contain
        ' SqlQueryText.TableFile. This stops the writes from landing in some other database that
        ' DBname was left pointing at by an earlier operation.
        If DBname = "" Or DBname.Contains(SqlQueryText.TableFile) = False Then
            DBname = BasicTool.TableFile
        End If
        ' Open here is paired with the Close calls on both return paths below. A caller that
        ' clears AutoAccess must open and close the connection itself around this call.
        If AutoAccess Then Open()
        ' Runs after the connection is opened but before the Nothing check, so it happens even
        ' when there is no data to write.
        Call TryExecuteBatch()
        ' 0 is the success code. It doubles as the gate for every SaveRecord call that follows.
        Dim ret As Integer = 0
        ' A Nothing structure is not an error: the connection is closed and 0 is returned. No
        ' records are written and UpdateJobInfo is not called.
        If wdata Is Nothing Then
            If AutoAccess Then Close()
            Return ret
        End If
        ' Each call passes a record key, the value as text, a data-type constant and an empty
        ' fourth argument. Numeric and flag values go through CStr, which formats with the current
        ' culture.
        ret = SaveRecord(SqlQueryText.RecWallStretch, CStr(wdata.Kutai.WallStretch), SqlQueryText.DataTypeFlag, "")
        ' From here on, each save runs only while ret is still 0. If, say, the third save returns
        ' 5, every later line is skipped and 5 is returned. The rows already written are not
        ' undone in this method.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderStretch, CStr(wdata.Kutai.PileStretch.Girder), SqlQueryText.DataTypeFlag, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBeamStretch, CStr(wdata.Kutai.PileStretch.Beam), SqlQueryText.DataTypeFlag, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecSlabStretch, CStr(wdata.Kutai.PileStretch.Slab), SqlQueryText.DataTypeFlag, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecDiaphragm, CStr(wdata.Kutai.Diaphragm), SqlQueryText.DataTypeFlag, "")
        ' PinAki and Chihanryoku are tagged DataTypeInteger rather than the DataTypeFlag used for
        ' the four preceding values. The tag sent must match the key, or the stored type changes.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecPinAki, CStr(wdata.Kutai.PinAki), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecChihanryoku, CStr(wdata.Kutai.Chihanryoku), SqlQueryText.DataTypeInteger, "")
        ' First use of DataTypeFix1. The Fix1 tag and the other type constants are passed through
        ' unchanged; how they affect storage is decided inside SaveRecord.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBuzaiConnectDist, CStr(wdata.Kutai.BuzaiConnectDist), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecSiguHoopPitch, CStr(wdata.Rebar.SiguHoop.Pitch), SqlQueryText.DataTypeFix1, "")
        ' Mate is passed directly as a string without CStr and tagged DataTypeText. Nothing here
        ' checks whether it is empty.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecSiguHoop鉄筋材料, wdata.Rebar.SiguHoop.Mate, SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGBtmAnchor, CStr(wdata.Rebar.GBtmAnchor), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecCTopHook, CStr(wdata.Rebar.CTopHook), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecColumnTeichakuMinKei, CStr(wdata.Rebar.ColumnTeichaku.MinKei), SqlQueryText.DataTypeInteger, "")
        ' The ColumnTeichaku text arrays are read at indexes 1 and 2 only, so index 0 is never
        ' saved. Each of U, D, L and R must have at least index 2, or the call throws before
        ' reaching SaveRecord.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecColumnTeichakuU1, wdata.Rebar.ColumnTeichaku.U(1), SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecColumnTeichakuU2, wdata.Rebar.ColumnTeichaku.U(2), SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecColumnTeichakuD1, wdata.Rebar.ColumnTeichaku.D(1), SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecColumnTeichakuD2, wdata.Rebar.ColumnTeichaku.D(2), SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecColumnTeichakuL1, wdata.Rebar.ColumnTeichaku.L(1), SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecColumnTeichakuL2, wdata.Rebar.ColumnTeichaku.L(2), SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecColumnTeichakuR1, wdata.Rebar.ColumnTeichaku.R(1), SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecColumnTeichakuR2, wdata.Rebar.ColumnTeichaku.R(2), SqlQueryText.DataTypeText, "")
        ' Cir is a single text value, unlike the two-slot U/D/L/R arrays above.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecColumnTeichakuCir, wdata.Rebar.ColumnTeichaku.Cir, SqlQueryText.DataTypeText, "")
        ' GirderTeichaku keeps three slots per side (indexes 1 to 3) for U and D. ColumnTeichaku
        ' uses two slots, so these arrays need index 3.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderTeichakuMinKei, CStr(wdata.Rebar.GirderTeichaku.MinKei), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderTeichakuU1, wdata.Rebar.GirderTeichaku.U(1), SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderTeichakuU2, wdata.Rebar.GirderTeichaku.U(2), SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderTeichakuU3, wdata.Rebar.GirderTeichaku.U(3), SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderTeichakuD1, wdata.Rebar.GirderTeichaku.D(1), SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderTeichakuD2, wdata.Rebar.GirderTeichaku.D(2), SqlQueryText.DataTypeText, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderTeichakuD3, wdata.Rebar.GirderTeichaku.D(3), SqlQueryText.DataTypeText, "")
        ' Top and Btm are integers saved under their own keys, separate from the text arrays of
        ' the same group.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderTeichakuTop, CStr(wdata.Rebar.GirderTeichaku.Top), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderTeichakuBtm, CStr(wdata.Rebar.GirderTeichaku.Btm), SqlQueryText.DataTypeInteger, "")
        ' TeichakuType is saved last in the Rebar group, after all the column and girder anchorage
        ' values.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecTeichakuType, CStr(wdata.Rebar.TeichakuType), SqlQueryText.DataTypeInteger, "")
        ' The Kaburi group that starts here is all DataTypeFix1, covering the list-drawing values,
        ' FCom/FTop/FBtm and the hoop value.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecListZuHoop, CStr(wdata.Kaburi.ListZu.Hoop), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecListZuStpU, CStr(wdata.Kaburi.ListZu.StpU), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecListZuStpD, CStr(wdata.Kaburi.ListZu.StpD), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecListZuStpLR, CStr(wdata.Kaburi.ListZu.StpLR), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecFCom, CStr(wdata.Kaburi.FCom), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecFTop, CStr(wdata.Kaburi.FTop), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecFBtm, CStr(wdata.Kaburi.FBtm), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecKaburiHoop, CStr(wdata.Kaburi.Hoop), SqlQueryText.DataTypeFix1, "")
        ' GStpX and GStpY each save four sides in the order U, D, L, R. FGStpX and FGStpY below
        ' repeat the same pattern under their own keys.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGStpXU, CStr(wdata.Kaburi.GStpX.U), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGStpXD, CStr(wdata.Kaburi.GStpX.D), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGStpXL, CStr(wdata.Kaburi.GStpX.L), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGStpXR, CStr(wdata.Kaburi.GStpX.R), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGStpYU, CStr(wdata.Kaburi.GStpY.U), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGStpYD, CStr(wdata.Kaburi.GStpY.D), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGStpYL, CStr(wdata.Kaburi.GStpY.L), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGStpYR, CStr(wdata.Kaburi.GStpY.R), SqlQueryText.DataTypeFix1, "")
        ' The FG variants mirror the G stirrup keys one for one. A side added to one set must be
        ' added to the other to keep the two record groups parallel.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecFGStpXU, CStr(wdata.Kaburi.FGStpX.U), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecFGStpXD, CStr(wdata.Kaburi.FGStpX.D), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecFGStpXL, CStr(wdata.Kaburi.FGStpX.L), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecFGStpXR, CStr(wdata.Kaburi.FGStpX.R), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecFGStpYU, CStr(wdata.Kaburi.FGStpY.U), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecFGStpYD, CStr(wdata.Kaburi.FGStpY.D), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecFGStpYL, CStr(wdata.Kaburi.FGStpY.L), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecFGStpYR, CStr(wdata.Kaburi.FGStpY.R), SqlQueryText.DataTypeFix1, "")
        ' The column Hokyo values interleave Kei and Pitch per level (Kei1, Pitch1, Kei2, Pitch2,
        ' Kei3, Pitch3). Kei is stored as Integer and Pitch as Fix1.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHokyoAtu1, CStr(wdata.ColumnFukasi.Hokyo.Atu1), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHokyoAtu2, CStr(wdata.ColumnFukasi.Hokyo.Atu2), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHokyoKei1, CStr(wdata.ColumnFukasi.Hokyo.Kei1), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHokyoPitch1, CStr(wdata.ColumnFukasi.Hokyo.Pitch1), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHokyoKei2, CStr(wdata.ColumnFukasi.Hokyo.Kei2), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHokyoPitch2, CStr(wdata.ColumnFukasi.Hokyo.Pitch2), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHokyoKei3, CStr(wdata.ColumnFukasi.Hokyo.Kei3), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHokyoPitch3, CStr(wdata.ColumnFukasi.Hokyo.Pitch3), SqlQueryText.DataTypeFix1, "")
        ' TeiType is an Integer, while the TeiD and TeiMM values that follow are Fix1. The same
        ' three-value pattern appears in each Hokyo, Hoop and Stp group.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHokyoTeiType, CStr(wdata.ColumnFukasi.Hokyo.TeiType), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHokyoTeiD, CStr(wdata.ColumnFukasi.Hokyo.TeiD), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHokyoTeiMM, CStr(wdata.ColumnFukasi.Hokyo.TeiMM), SqlQueryText.DataTypeFix1, "")

        ' Each flag is saved immediately before the value it pairs with (KeiFlag then Kei,
        ' PitchFlag then Pitch). Both members of a pair are always stored, whatever the flag
        ' holds.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHoopKeiFlag, CStr(wdata.ColumnFukasi.Hoop.KeiFlag), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHoopKei, CStr(wdata.ColumnFukasi.Hoop.Kei), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHoopPitchFlag, CStr(wdata.ColumnFukasi.Hoop.PitchFlag), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHoopPitch, CStr(wdata.ColumnFukasi.Hoop.Pitch), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHoopTeiType, CStr(wdata.ColumnFukasi.Hoop.TeiType), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHoopTeiD, CStr(wdata.ColumnFukasi.Hoop.TeiD), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHoopTeiMM, CStr(wdata.ColumnFukasi.Hoop.TeiMM), SqlQueryText.DataTypeFix1, "")
        ' Hoop adds a Kaburi value, which the Hokyo groups do not have.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHoopKaburi, CStr(wdata.ColumnFukasi.Hoop.Kaburi), SqlQueryText.DataTypeFix1, "")

        ' GirderFukasi.Hokyo uses the same eleven fields and types as ColumnFukasi.Hokyo above,
        ' under Girder-prefixed keys.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderHokyoAtu1, CStr(wdata.GirderFukasi.Hokyo.Atu1), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderHokyoAtu2, CStr(wdata.GirderFukasi.Hokyo.Atu2), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderHokyoKei1, CStr(wdata.GirderFukasi.Hokyo.Kei1), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderHokyoPitch1, CStr(wdata.GirderFukasi.Hokyo.Pitch1), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderHokyoKei2, CStr(wdata.GirderFukasi.Hokyo.Kei2), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderHokyoPitch2, CStr(wdata.GirderFukasi.Hokyo.Pitch2), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderHokyoKei3, CStr(wdata.GirderFukasi.Hokyo.Kei3), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderHokyoPitch3, CStr(wdata.GirderFukasi.Hokyo.Pitch3), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderHokyoTeiType, CStr(wdata.GirderFukasi.Hokyo.TeiType), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderHokyoTeiD, CStr(wdata.GirderFukasi.Hokyo.TeiD), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGirderHokyoTeiMM, CStr(wdata.GirderFukasi.Hokyo.TeiMM), SqlQueryText.DataTypeFix1, "")

        ' Stp mirrors the column Hoop block field for field, including Kaburi, with the same
        ' Integer/Fix1 split.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecStpKeiFlag, CStr(wdata.GirderFukasi.Stp.KeiFlag), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecStpKei, CStr(wdata.GirderFukasi.Stp.Kei), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecStpPitchFlag, CStr(wdata.GirderFukasi.Stp.PitchFlag), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecStpPitch, CStr(wdata.GirderFukasi.Stp.Pitch), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecStpTeiType, CStr(wdata.GirderFukasi.Stp.TeiType), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecStpTeiD, CStr(wdata.GirderFukasi.Stp.TeiD), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecStpTeiMM, CStr(wdata.GirderFukasi.Stp.TeiMM), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecStpKaburi, CStr(wdata.GirderFukasi.Stp.Kaburi), SqlQueryText.DataTypeFix1, "")

        ' Hara stores only its flag and size, with no pitch or anchorage values.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHaraKeiFlag, CStr(wdata.GirderFukasi.Hara.KeiFlag), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecHaraKei, CStr(wdata.GirderFukasi.Hara.Kei), SqlQueryText.DataTypeInteger, "")
        ' BarJoint stores two sizes and a rank, all as Integer.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBARJOINTKEI1, CStr(wdata.BarJoint.Kei1), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBARJOINTKEI2, CStr(wdata.BarJoint.Kei2), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBARJOINTRANK, CStr(wdata.BarJoint.Rank), SqlQueryText.DataTypeInteger, "")

        ' GBtmAnc.Top and Btm are saved under their own keys, separate from Rebar.GBtmAnchor saved
        ' earlier.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGBtmAncTop, CStr(wdata.GBtmAnc.Top), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGBtmAncBtm, CStr(wdata.GBtmAnc.Btm), SqlQueryText.DataTypeInteger, "")

        ' PlateNutUse is saved as an Integer.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecPLATNUTUSE, CStr(wdata.PlateNutUse), SqlQueryText.DataTypeInteger, "")

        ' The GirderRebar block saves Nige in the order U1 to U3 then D1 to D3, then TopYocho end
        ' and centre values, AnchorMinLength, and the Hara group. All are Fix1 except MinKEI.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGNigeU1, CStr(wdata.GirderRebar.Nige.U1), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGNigeU2, CStr(wdata.GirderRebar.Nige.U2), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGNigeU3, CStr(wdata.GirderRebar.Nige.U3), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGNigeD1, CStr(wdata.GirderRebar.Nige.D1), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGNigeD2, CStr(wdata.GirderRebar.Nige.D2), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGNigeD3, CStr(wdata.GirderRebar.Nige.D3), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGTopYochoTanbu, CStr(wdata.GirderRebar.TopYocho.Tanbu), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGTopYochoChuou, CStr(wdata.GirderRebar.TopYocho.Chuou), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGAnchorMinLength, CStr(wdata.GirderRebar.AnchorMinLength), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGHaraYocho, CStr(wdata.GirderRebar.Hara.Yocho), SqlQueryText.DataTypeFix1, "")
        ' MinKEI is the only Integer in the Hara trio; Yocho and Teichaku are Fix1.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGHaraMinKEI, CStr(wdata.GirderRebar.Hara.MinKEI), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecGHaraTeichaku, CStr(wdata.GirderRebar.Hara.Teichaku), SqlQueryText.DataTypeFix1, "")

        ' BeamRebar repeats the GirderRebar sequence exactly under B-prefixed keys. The two blocks
        ' should be changed together.
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBNigeU1, CStr(wdata.BeamRebar.Nige.U1), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBNigeU2, CStr(wdata.BeamRebar.Nige.U2), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBNigeU3, CStr(wdata.BeamRebar.Nige.U3), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBNigeD1, CStr(wdata.BeamRebar.Nige.D1), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBNigeD2, CStr(wdata.BeamRebar.Nige.D2), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBNigeD3, CStr(wdata.BeamRebar.Nige.D3), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBTopYochoTanbu, CStr(wdata.BeamRebar.TopYocho.Tanbu), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBTopYochoChuou, CStr(wdata.BeamRebar.TopYocho.Chuou), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBAnchorMinLength, CStr(wdata.BeamRebar.AnchorMinLength), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBHaraYocho, CStr(wdata.BeamRebar.Hara.Yocho), SqlQueryText.DataTypeFix1, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBHaraMinKEI, CStr(wdata.BeamRebar.Hara.MinKEI), SqlQueryText.DataTypeInteger, "")
        If ret = 0 Then ret = SaveRecord(SqlQueryText.RecBHaraTeichaku, CStr(wdata.BeamRebar.Hara.Teichaku), SqlQueryText.DataTypeFix1, "")

        ' Reached whether the saves succeeded or stopped early, so the connection opened above is
        ' not left open on failure.
        If AutoAccess Then Close()

        ' UpdateJobInfo is called only when every field saved with 0. When AutoAccess is set, it
        ' runs after the connection has been closed.
        If ret = 0 Then UpdateJobInfo()
        ' Returns 0 on full success, or the code from the first SaveRecord call that failed.
        Return ret
    End Function
End Class
