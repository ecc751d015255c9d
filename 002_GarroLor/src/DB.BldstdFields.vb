' Copies one keyed text value into the matching field of a nested FileFormat.BLDSTDxStructure
' settings record, using SqlQueryText constants as the recognised keys. The single method is a
' flat dispatch table in which each key names exactly one destination field, grouped by the
' settings sub-record it fills. Because the record is passed ByRef, repeated calls build up one
' record in place, and a later call with the same key overwrites what an earlier one wrote. A key
' that matches no constant leaves the record untouched and raises no error.
Partial Public Class DB

    ''' <summary>
    ''' Compares key against each SqlQueryText constant in turn, and only the first equal constant's
    ''' single assignment runs, so if two constants ever held the same text only the upper field
    ''' would be filled. The value is stored as received, with no trimming, parsing or range check
    ''' here. If a destination field is not a String, VB converts the text at the assignment and
    ''' throws for text that does not convert. The settings argument is ByRef so the writes reach
    ''' the caller's variable, which matters if the type is a value type.
    ''' </summary>
    Private Sub SetFieldByKey(ByVal key As String, ByVal value As String, ByVal tag As String, ByRef settings As FileFormat.BLDSTDxStructure)
        ' There is no Case Else, so a misspelt or unknown key falls through and changes nothing,
        ' and the loss goes unreported.
        Select Case key
            ' Eight keys fill settings.Kutai. The Girder, Beam and Slab values go to separate
            ' members of its PileStretch sub-record, while WallStretch sits directly on Kutai.
            Case SqlQueryText.Wall筋伸ばし
                settings.Kutai.WallStretch = value
            Case SqlQueryText.Girder筋伸ばし
                settings.Kutai.PileStretch.Girder = value
            Case SqlQueryText.Beam筋伸ばし
                settings.Kutai.PileStretch.Beam = value
            Case SqlQueryText.Slab筋伸ばし
                settings.Kutai.PileStretch.Slab = value
            Case SqlQueryText.Diaphragm
                settings.Kutai.Diaphragm = value
            Case SqlQueryText.PIN梁
                settings.Kutai.PinAki = value
            Case SqlQueryText.地反力
                settings.Kutai.Chihanryoku = value
            Case SqlQueryText.部材接続距離
                settings.Kutai.BuzaiConnectDist = value

            ' Both SiguHoop keys write into the same sub-record through separate calls, so either
            ' pitch or material keeps its prior value if its key never arrives.
            Case SqlQueryText.ピッチ
                settings.Rebar.SiguHoop.Pitch = value
            Case SqlQueryText.鉄筋材質
                settings.Rebar.SiguHoop.Mate = value

            Case SqlQueryText.基礎筋定着
                settings.Rebar.GBtmAnchor = value
            Case SqlQueryText.基礎頂部主筋接続
                settings.Rebar.CTopHook = value

            Case SqlQueryText.柱定着最小径
                settings.Rebar.ColumnTeichaku.MinKei = value
            ' ColumnTeichaku U, D, L and R are indexed from 1, so these arrays must already be
            ' allocated with an upper bound of at least 2, or the assignment throws. Index 0 is
            ' never written here. For example, key equal to SqlQueryText.柱定着L2 with value "40"
            ' stores "40" in ColumnTeichaku.L(2) and leaves L(1) as it was.
            Case SqlQueryText.柱定着U1
                settings.Rebar.ColumnTeichaku.U(1) = value
            Case SqlQueryText.柱定着U2
                settings.Rebar.ColumnTeichaku.U(2) = value
            Case SqlQueryText.柱定着D1
                settings.Rebar.ColumnTeichaku.D(1) = value
            Case SqlQueryText.柱定着D2
                settings.Rebar.ColumnTeichaku.D(2) = value
            Case SqlQueryText.柱定着L1
                settings.Rebar.ColumnTeichaku.L(1) = value
            Case SqlQueryText.柱定着L2
                settings.Rebar.ColumnTeichaku.L(2) = value
            Case SqlQueryText.柱定着R1
                settings.Rebar.ColumnTeichaku.R(1) = value
            Case SqlQueryText.柱定着R2
                settings.Rebar.ColumnTeichaku.R(2) = value
            Case SqlQueryText.柱定着円
                settings.Rebar.ColumnTeichaku.Cir = value
            Case SqlQueryText.梁定着最小径
                settings.Rebar.GirderTeichaku.MinKei = value
            ' GirderTeichaku uses the same 1-based slots but goes up to 3 for U and D, so those
            ' two arrays need an upper bound of at least 3. A shorter array throws only when a
            ' third-slot key arrives, after any earlier slots have already been written.
            Case SqlQueryText.梁定着U1
                settings.Rebar.GirderTeichaku.U(1) = value
            Case SqlQueryText.梁定着U2
                settings.Rebar.GirderTeichaku.U(2) = value
            Case SqlQueryText.梁定着U3
                settings.Rebar.GirderTeichaku.U(3) = value
            Case SqlQueryText.梁定着D1
                settings.Rebar.GirderTeichaku.D(1) = value
            Case SqlQueryText.梁定着D2
                settings.Rebar.GirderTeichaku.D(2) = value
            Case SqlQueryText.梁定着D3
                settings.Rebar.GirderTeichaku.D(3) = value
            Case SqlQueryText.梁定着上端
                settings.Rebar.GirderTeichaku.Top = value
            Case SqlQueryText.梁定着下端
                settings.Rebar.GirderTeichaku.Btm = value
            Case SqlQueryText.定着長さタイプ
                settings.Rebar.TeichakuType = value

            ' Kaburi keys fill ListZu's four hoop and stirrup values, then the F-prefixed fields
            ' and Hoop directly on Kaburi, then four-sided U, D, L and R records for GStpX, GStpY,
            ' FGStpX and FGStpY.
            Case SqlQueryText.フープかぶり
                settings.Kaburi.ListZu.Hoop = value
            Case SqlQueryText.スタラップｌ上
                settings.Kaburi.ListZu.StpU = value
            Case SqlQueryText.スタラップｒ下
                settings.Kaburi.ListZu.StpD = value
            Case SqlQueryText.スタラップl
                settings.Kaburi.ListZu.StpLR = value
            Case SqlQueryText.基礎のかぶり
                settings.Kaburi.FCom = value
            Case SqlQueryText.基礎の上端かぶり
                settings.Kaburi.FTop = value
            Case SqlQueryText.基礎の下端かぶり
                settings.Kaburi.FBtm = value
            Case SqlQueryText.柱__フープ
                settings.Kaburi.Hoop = value
            ' Each side record gets four separate keys, one per U, D, L and R member, so a record
            ' only holds a full set once all four keys have been applied.
            Case SqlQueryText.梁X方向スタ__上
                settings.Kaburi.GStpX.U = value
            Case SqlQueryText.梁X方向スタ_下
                settings.Kaburi.GStpX.D = value
            Case SqlQueryText.梁X方向スタ_左
                settings.Kaburi.GStpX.L = value
            Case SqlQueryText.梁X方向スタ_右
                settings.Kaburi.GStpX.R = value
            Case SqlQueryText.梁Y方向スタ__上
                settings.Kaburi.GStpY.U = value
            Case SqlQueryText.梁Y方向スタ_下
                settings.Kaburi.GStpY.D = value
            Case SqlQueryText.梁Y方向スタ_左
                settings.Kaburi.GStpY.L = value
            Case SqlQueryText.梁Y方向スタ_右
                settings.Kaburi.GStpY.R = value
            Case SqlQueryText.基礎梁X上端
                settings.Kaburi.FGStpX.U = value
            Case SqlQueryText.基礎梁X下端
                settings.Kaburi.FGStpX.D = value
            Case SqlQueryText.基礎梁X側面左
                settings.Kaburi.FGStpX.L = value
            Case SqlQueryText.基礎梁X側面右
                settings.Kaburi.FGStpX.R = value
            Case SqlQueryText.基礎梁Y上端
                settings.Kaburi.FGStpY.U = value
            Case SqlQueryText.基礎梁Y下端
                settings.Kaburi.FGStpY.D = value
            Case SqlQueryText.基礎梁Y側面左
                settings.Kaburi.FGStpY.L = value
            Case SqlQueryText.基礎梁Y側面右
                settings.Kaburi.FGStpY.R = value

            ' ColumnFukasi and GirderFukasi are filled by parallel key sets. In both, Hokyo takes
            ' Atu1 and Atu2, three Kei and Pitch pairs, and the three Tei fields. After that, the
            ' column side fills Hoop and the girder side fills Stp and Hara.
            Case SqlQueryText.柱付着割裂1
                settings.ColumnFukasi.Hokyo.Atu1 = value
            Case SqlQueryText.柱付着割裂2
                settings.ColumnFukasi.Hokyo.Atu2 = value
            Case SqlQueryText.柱付着割裂径1
                settings.ColumnFukasi.Hokyo.Kei1 = value
            Case SqlQueryText.柱付着割裂ピッチ1
                settings.ColumnFukasi.Hokyo.Pitch1 = value
            Case SqlQueryText.柱付着割裂径2
                settings.ColumnFukasi.Hokyo.Kei2 = value
            Case SqlQueryText.柱付着割裂ピッチ2
                settings.ColumnFukasi.Hokyo.Pitch2 = value
            Case SqlQueryText.柱付着割裂径3
                settings.ColumnFukasi.Hokyo.Kei3 = value
            Case SqlQueryText.柱付着割裂ピッチ3
                settings.ColumnFukasi.Hokyo.Pitch3 = value
            Case SqlQueryText.柱付着定着筋型
                settings.ColumnFukasi.Hokyo.TeiType = value
            Case SqlQueryText.柱付着定着筋折曲L
                settings.ColumnFukasi.Hokyo.TeiD = value
            Case SqlQueryText.柱付着定着筋直線部長さaou
                settings.ColumnFukasi.Hokyo.TeiMM = value
            ' Flag fields such as KeiFlag and PitchFlag have their own keys, separate from the Kei
            ' and Pitch values beside them, so a flag and its value can arrive in either order.
            Case SqlQueryText.柱付着フープ径フラグ4
                settings.ColumnFukasi.Hoop.KeiFlag = value
            Case SqlQueryText.柱付着フープ径
                settings.ColumnFukasi.Hoop.Kei = value
            Case SqlQueryText.柱付着フープ間隔フラグ8
                settings.ColumnFukasi.Hoop.PitchFlag = value
            Case SqlQueryText.柱付着フープ間隔8
                settings.ColumnFukasi.Hoop.Pitch = value
            Case SqlQueryText.柱付着フープ両端型
                settings.ColumnFukasi.Hoop.TeiType = value
            Case SqlQueryText.柱付着フープ両端折曲長さ
                settings.ColumnFukasi.Hoop.TeiD = value
            Case SqlQueryText.柱付着フープ両端直線長さ
                settings.ColumnFukasi.Hoop.TeiMM = value
            Case SqlQueryText.柱付着かぶり
                settings.ColumnFukasi.Hoop.Kaburi = value
            Case SqlQueryText.梁付着割裂1
                settings.GirderFukasi.Hokyo.Atu1 = value
            Case SqlQueryText.梁付着割裂2
                settings.GirderFukasi.Hokyo.Atu2 = value
            Case SqlQueryText.梁付着割裂径1
                settings.GirderFukasi.Hokyo.Kei1 = value
            Case SqlQueryText.梁付着割裂ピッチ1
                settings.GirderFukasi.Hokyo.Pitch1 = value
            Case SqlQueryText.梁付着割裂径2
                settings.GirderFukasi.Hokyo.Kei2 = value
            Case SqlQueryText.梁付着割裂ピッチ2
                settings.GirderFukasi.Hokyo.Pitch2 = value
            Case SqlQueryText.梁付着割裂径3
                settings.GirderFukasi.Hokyo.Kei3 = value
            Case SqlQueryText.梁付着割裂ピッチ3
                settings.GirderFukasi.Hokyo.Pitch3 = value
            Case SqlQueryText.梁付着定着筋型
                settings.GirderFukasi.Hokyo.TeiType = value
            Case SqlQueryText.梁付着定着筋折曲L
                settings.GirderFukasi.Hokyo.TeiD = value
            Case SqlQueryText.梁付着定着筋直線部長さaou
                settings.GirderFukasi.Hokyo.TeiMM = value
            Case SqlQueryText.梁付着スタラップ径フラグ4
                settings.GirderFukasi.Stp.KeiFlag = value
            Case SqlQueryText.梁付着スタラップ径
                settings.GirderFukasi.Stp.Kei = value
            Case SqlQueryText.梁付着スタラップ間隔フラグ
                settings.GirderFukasi.Stp.PitchFlag = value
            Case SqlQueryText.梁付着スタラップ間隔
                settings.GirderFukasi.Stp.Pitch = value
            Case SqlQueryText.梁付着スタラップ両端型
                settings.GirderFukasi.Stp.TeiType = value
            Case SqlQueryText.梁付着スタラップ両端折曲長
                settings.GirderFukasi.Stp.TeiD = value
            Case SqlQueryText.梁付着スタラップ両端直線長さ
                settings.GirderFukasi.Stp.TeiMM = value
            Case SqlQueryText.梁付着スタラップかぶり
                settings.GirderFukasi.Stp.Kaburi = value
            ' Hara under GirderFukasi has only KeiFlag and Kei keys in this table, with no pitch
            ' or end-shape key.
            Case SqlQueryText.梁付着腹筋径フラグ
                settings.GirderFukasi.Hara.KeiFlag = value
            Case SqlQueryText.梁付着腹筋径
                settings.GirderFukasi.Hara.Kei = value

            ' These keys write the top-level members BarJoint, GBtmAnc and PlateNutUse, then the
            ' GirderRebar record. GBtmAnc is a different member from Rebar.GBtmAnchor set above,
            ' so those two keys never overwrite each other.
            Case SqlQueryText.重ね継手1
                settings.BarJoint.Kei1 = value
            Case SqlQueryText.重ね継手2
                settings.BarJoint.Kei2 = value
            Case SqlQueryText.重ね継手種類
                settings.BarJoint.Rank = value
            Case SqlQueryText.基礎筋定着方法上
                settings.GBtmAnc.Top = value
            Case SqlQueryText.基礎筋定着方法下
                settings.GBtmAnc.Btm = value
            Case SqlQueryText.プレート及びナットを採用する
                settings.PlateNutUse = value
            ' The six GirderRebar Nige keys fill U1 to U3 and D1 to D3 one for one.
            Case SqlQueryText.梁筋_逃げ_上1
                settings.GirderRebar.Nige.U1 = value
            Case SqlQueryText.梁筋_逃げ_上2
                settings.GirderRebar.Nige.U2 = value
            Case SqlQueryText.梁筋_逃げ_上3
                settings.GirderRebar.Nige.U3 = value
            Case SqlQueryText.梁筋_逃げ_下1
                settings.GirderRebar.Nige.D1 = value
            Case SqlQueryText.梁筋_逃げ_下2
                settings.GirderRebar.Nige.D2 = value
            Case SqlQueryText.梁筋_逃げ_下3
                settings.GirderRebar.Nige.D3 = value
            Case SqlQueryText.梁筋_上端余長端部
                settings.GirderRebar.TopYocho.Tanbu = value
            Case SqlQueryText.梁筋_上端余長中央部
                settings.GirderRebar.TopYocho.Chuou = value
            Case SqlQueryText.梁筋_アンカー最小長さ
                settings.GirderRebar.AnchorMinLength = value
            Case SqlQueryText.梁筋_腹筋余長
                settings.GirderRebar.Hara.Yocho = value
            Case SqlQueryText.梁筋_腹筋最小径
                settings.GirderRebar.Hara.MinKEI = value
            Case SqlQueryText.梁筋_腹筋定着長さ
                settings.GirderRebar.Hara.Teichaku = value

            ' The six BeamRebar Nige keys map in list order onto U1, U2, U3, D1, D2 and D3, so the
            ' slot a value lands in follows its position here. Keep that order when adding or
            ' reordering keys.
            Case SqlQueryText.小梁筋_逃げ_下木端
                settings.BeamRebar.Nige.U1 = value
            Case SqlQueryText.小梁筋_逃げ_下中央
                settings.BeamRebar.Nige.U2 = value
            Case SqlQueryText.小梁筋_逃げ_下交点
                settings.BeamRebar.Nige.U3 = value
            Case SqlQueryText.小梁筋_逃げ_立上８
                settings.BeamRebar.Nige.D1 = value
            Case SqlQueryText.小梁筋_逃げ_立下８
                settings.BeamRebar.Nige.D2 = value
            Case SqlQueryText.小梁筋_逃げ_延長
                settings.BeamRebar.Nige.D3 = value
            ' TopYocho, AnchorMinLength and Hara are filled as in the GirderRebar block, but into
            ' BeamRebar, so a girder key never touches a beam field and the reverse also holds.
            Case SqlQueryText.小梁筋_上端余長端部
                settings.BeamRebar.TopYocho.Tanbu = value
            Case SqlQueryText.小梁筋_上端余長中央部
                settings.BeamRebar.TopYocho.Chuou = value
            Case SqlQueryText.小梁筋_アンカー最小長さ
                settings.BeamRebar.AnchorMinLength = value
            Case SqlQueryText.小梁筋_腹筋余長
                settings.BeamRebar.Hara.Yocho = value
            Case SqlQueryText.小梁筋_腹筋最小径
                settings.BeamRebar.Hara.MinKEI = value
            Case SqlQueryText.小梁筋_腹筋定着長さ
                settings.BeamRebar.Hara.Teichaku = value
        End Select
    End Sub

End Class
