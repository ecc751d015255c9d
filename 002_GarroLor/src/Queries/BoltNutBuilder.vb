' Builds 3D polygon records from the JobData.FChai, CChai and PPhai arrays, and turns one record's
' solids into drawing data. Each Build function walks its source array from index 1. It loads each
' entry into a shared GarroLor.FileFormat field, resolves two nodes and their coordinates, and
' looks up a station record. It then fills Polygon3DArrayxStructure records tagged with line and
' mark IDs, and BuildSolidsFromNodes or AddSectionSolids give them solids. Records with at least
' one solid are appended to a 1-based array that grows in steps of 1000, and the array is then
' trimmed and passed to Poly3D.SortSeq. The SetDataClass calls and the reads of FcHaiData,
' ColumnHaiData, PileHaiData and ColumnStaticData share those module-level fields, so within one
' entry they must keep their order. ArrangeSolidPolygons is separate: it turns one record's solids
' into the Simple and Detail sets of a PolyDataArrangeDraw.
Imports GarroLor
Namespace Global.Queries
    Partial Class BoltNutBuilder

        Private Const ScaleFactor As Double = 50

        '　　残土（形状）データの設定
        Friend Shared Function BuildFcPolygons() As GarroLor.FileFormat.Polygon3DArrayxStructure()

            ' Returns Nothing when OutColumnBaseDATA is off. Otherwise it returns an array whose
            ' slot 0 is never filled and whose slots 1 to j hold the stored records, up to two per
            ' FChai entry: a base outline with LineID 2102 and an enlarged one with LineID 2105.
            Dim v3DData() As GarroLor.FileFormat.Polygon3DArrayxStructure = Nothing
            ' vMaxHai is the current upper bound of v3DData, not a count. It starts at 1000 and
            ' rises by 1000 each time the next record index would pass it.
            Dim vMaxHai As Integer = 1000
            ' j is both the number of records stored so far and the index of the last filled slot,
            ' because storing starts at index 1.
            Dim j As Integer = 0

            Dim vMaxProgress As Integer

            ' The progress percentage is vCHNo / vMaxProgress * 100. With 250 FChai entries,
            ' vMaxProgress is 249, and entry 124 gives 49.8, which CInt rounds to 50. When FChai
            ' has one element, the loop body never runs, so the zero divisor is never used.
            vMaxProgress = GarroLor.JobData.FChai.Length - 1
            With GarroLor.Poly3D.Settings
                ' The function returns here before any allocation, so callers get Nothing rather
                ' than an empty array when this output is switched off.
                If Not .OutColumnBaseDATA Then Return v3DData
            End With

            ' Indexes 0 to 1000 are allocated up front, so the first 1000 records need no
            ' resizing.
            ReDim v3DData(vMaxHai)


            Dim vCHNo As Integer
            ' Element 0 of FChai is never read, and the loop runs zero times when the array has
            ' one element.
            For vCHNo = 1 To GarroLor.JobData.FChai.Length - 1

                'プログレスバーの更新
                If GarroLor.Poly3D.GaugePercent = True Then
                    ' The gauge is only updated when Poly3D.GaugePercent is True, and the caption
                    ' comes from the FCCHAI3D entry of GaugeDispStr.
                    GarroLor.BasicTool.GaugeProgress.GaugePercent(CInt(vCHNo / vMaxProgress * 100), GarroLor.Poly3D.Settings.GaugeDispStr(GarroLor.Poly3D.Settings.FCCHAI3D))
                End If

                'フェーダー情報の取得
                GarroLor.FileFormat.FcHaiData = GarroLor.SetDataClass.SetFCChai(GarroLor.JobData.FChai(vCHNo))

                'FCHにつながるＣＣＨ起点終点座標の取得
                Dim vStartNode As GarroLor.FileFormat.KEINODExStructure = GarroLor.CalcSub.GetPolyNode(GarroLor.FileFormat.FcHaiData.NodeID)
                ' When either node comes back with ID 0, the entry is skipped and adds no record.
                Dim vEndNode As GarroLor.FileFormat.KEINODExStructure = GarroLor.CalcSub.GetPolyNode(GarroLor.FileFormat.FcHaiData.NodeID)

                '残土（形状）データ名称の設定
                If vStartNode.ID = 0 OrElse vEndNode.ID = 0 Then
                Else
                    'フェーダーの座標を取得する
                    Dim vStartNodeX As Integer
                    Dim vStartNodeY As Integer
                    Dim vStartNodeZ As Integer
                    ' When GetPolyNodeXYZ returns False for the start node, the entry is skipped.
                    ' On success it fills the three integer coordinates.
                    If GarroLor.CalcSub.GetPolyNodeXYZ(vStartNode, vStartNodeX, vStartNodeY, vStartNodeZ) = True Then
                        Dim vEndNodeX As Integer
                        Dim vEndNodeY As Integer
                        Dim vEndNodeZ As Integer
                        If GarroLor.CalcSub.GetPolyNodeXYZ(vEndNode, vEndNodeX, vEndNodeY, vEndNodeZ) = True Then
                            'メモリ位置によって途中でスタート・エンドの座標が入れ替わっている部分の修正（対策）X,Y,ZのいずれかのZ座標を判断基準にする

                            If vStartNodeZ > vEndNodeZ Then
                                ' The swap keeps FloorStart at or below FloorEnd. A start Z of 300
                                ' and an end Z of 100 become FloorStart 100 and FloorEnd 300. Only
                                ' these local integers are swapped; the node structures passed on
                                ' later are unchanged.
                                GarroLor.CoordTool.SwapValue(vStartNodeX, vEndNodeX)
                                GarroLor.CoordTool.SwapValue(vStartNodeY, vEndNodeY)
                                GarroLor.CoordTool.SwapValue(vStartNodeZ, vEndNodeZ)
                            End If

                            'フェーダー名称
                            Dim vFgoName As String = SCLib4.NoSpc(GarroLor.FileFormat.FcHaiData.Fugo)

                            ' An empty name after SCLib4.NoSpc skips the entry, so every stored
                            ' record carries a non-empty FgoName.
                            If vFgoName <> "" Then
                                'ｆファイル（ファイル管理ファイル）に基づく検索キー構造物コード(4桁、５桁の管理*****)

                                'フェーダーにつながるＣＣＨ起点終点の残土座標、径を取得
                                'ＣＣＨ関連の情報を取得
                                '取込に耐えない残土形状等データの設定（フェーダーとステーのみ)
                                Dim vStationIO As Integer = GarroLor.SetDataClass.SetFCCstaData(vFgoName)
                                ' A station index of 0 from SetFCCstaData skips the entry. Any
                                ' other value becomes StaRec of both records.
                                If vStationIO = 0 Then
                                Else
                                    ' ColumnHaiData is rebuilt from the current FcHaiData. The ST
                                    ' test below reads the shared ColumnStaticData as it stands
                                    ' after these calls, so their order matters.
                                    GarroLor.FileFormat.ColumnHaiData = GarroLor.SetDataClass.SetCCChai(GarroLor.FileFormat.FcHaiData)
                                    ' An ST value of 2 produces nothing for this entry, because
                                    ' the Else branch is empty. Every other value builds the two
                                    ' main-line records.
                                    If GarroLor.FileFormat.ColumnStaticData.ST <> 2 Then
                                        '本線
                                        Dim vPolyData1 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                            .LineID = 2102,
                                            .HaiFile = ColumnNames.anf(), '  "FCH",
                                            .HaiRec = GarroLor.FileFormat.FcHaiData.GID,
                                            .StaFile = ColumnNames.apj(), '  "FCCSTA",
                                            .StaRec = vStationIO,
                                            .MarkID = 2101,
                                            .FgoName = vFgoName,
                                            .Buzai1 = GarroLor.FileFormat.ColumnStaticData.DX,
                                            .Buzai2 = GarroLor.FileFormat.ColumnStaticData.DY,
                                            .GUID = GarroLor.FileFormat.FcHaiData.GUID,
                                            .ShapeType = GetKeijyoFlag(),
                                            .FloorStart = vStartNodeZ,
                                            .FloorEnd = vEndNodeZ
                                        }
                                        ' The second record widens the first by the Fks margins.
                                        ' With DX 300, LW 20 and RW 20, Buzai1 is 340, and Buzai2
                                        ' likewise adds DW and UW to DY. Both records share
                                        ' HaiRec, StaRec, GUID, MarkID 2101 and the floor values.
                                        Dim vPolyData2 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                            .LineID = 2105,
                                            .HaiFile = ColumnNames.anf(),    '  "FCH",
                                            .HaiRec = GarroLor.FileFormat.FcHaiData.GID,
                                            .StaFile = ColumnNames.apj(),  '  "FCCSTA",
                                            .StaRec = vStationIO,
                                            .MarkID = 2101,
                                            .FgoName = vFgoName,
                                            .Buzai1 = GarroLor.FileFormat.ColumnStaticData.DX + GarroLor.FileFormat.FcHaiData.Fks.LW + GarroLor.FileFormat.FcHaiData.Fks.RW,
                                            .Buzai2 = GarroLor.FileFormat.ColumnStaticData.DY + GarroLor.FileFormat.FcHaiData.Fks.DW + GarroLor.FileFormat.FcHaiData.Fks.UW,
                                            .GUID = GarroLor.FileFormat.FcHaiData.GUID,
                                            .ShapeType = GetKeijyoFlag(),
                                            .FloorStart = vStartNodeZ,
                                            .FloorEnd = vEndNodeZ
                                        }
                                        ' BuildSolidsFromNodes receives the original node
                                        ' structures and fills the solids of both records. Which
                                        ' records get stored depends only on the SolidNum values
                                        ' it leaves.
                                        BuildSolidsFromNodes(vStartNode, vEndNode, vPolyData1, vPolyData2)
                                        ' The second record is only considered when the first has
                                        ' solids, so a 2105 record never appears without its 2102
                                        ' partner.
                                        If vPolyData1.SolidNum > 0 Then
                                            ' Growth example: when j becomes 1001 it passes
                                            ' vMaxHai 1000, so the bound becomes 2000. ReDim
                                            ' Preserve keeps slots 0 to 1000 before slot 1001 is
                                            ' written.
                                            j += 1
                                            'データ数に余裕が無くなったときに
                                            If j > vMaxHai Then
                                                vMaxHai = vMaxHai + 1000
                                                ReDim Preserve v3DData(vMaxHai)
                                            End If
                                            v3DData(j) = vPolyData1.Clone
                                            ' This check sits inside the first one, so an entry
                                            ' adds either zero, one or two consecutive records.
                                            If vPolyData2.SolidNum > 0 Then
                                                j += 1
                                                'データ数に余裕が無くなったときに
                                                If j > vMaxHai Then
                                                    vMaxHai = vMaxHai + 1000
                                                    ReDim Preserve v3DData(vMaxHai)
                                                End If
                                                v3DData(j) = vPolyData2.Clone
                                            End If
                                        End If
                                    Else
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next vCHNo

            '終了処理
            ReDim Preserve v3DData(j)
            ' The ReDim Preserve above trimmed the array to 0..j, and SortSeq then receives it
            ' with the unused default slot 0 included. When nothing was stored, j is 0 and the
            ' array has a single default element.
            Call GarroLor.Poly3D.SortSeq(v3DData)
            ' The gauge is forced to 100 at the end, because CInt rounding of the per-entry values
            ' may not reach it.
            If GarroLor.Poly3D.GaugePercent = True Then
                'プログレスバーの更新
                GarroLor.BasicTool.GaugeProgress.GaugePercent(100, GarroLor.Poly3D.Settings.GaugeDispStr(GarroLor.Poly3D.Settings.FCCHAI3D))
            End If
            ' The caller gets a 1-based result and should skip index 0.
            Return v3DData

        End Function
        '　　残土（形状）データの設定
        Friend Shared Function BuildCcPolygons() As GarroLor.FileFormat.Polygon3DArrayxStructure()

            ' Works like BuildFcPolygons over JobData.CChai, gated by OutColumnDATA. Each entry
            ' can add up to two main-line records (2302 and 2305) and up to five section records
            ' (3002, 3501, 3551, 3401 and 3403), so one entry can add as many as seven records.
            Dim v3DData() As GarroLor.FileFormat.Polygon3DArrayxStructure = Nothing
            Dim vMaxHai As Integer = 1000
            Dim j As Integer = 0

            Dim vMaxProgress As Integer

            ' Uses the same progress formula as the FChai pass, based on the last index of CChai.
            vMaxProgress = GarroLor.JobData.CChai.Length - 1
            With GarroLor.Poly3D.Settings
                ' Returns Nothing without allocating when OutColumnDATA is off.
                If Not .OutColumnDATA Then Return v3DData
            End With

            ReDim v3DData(vMaxHai)

            Dim vCHNo As Integer
            ' Index 0 of CChai is skipped, as in the other passes.
            For vCHNo = 1 To GarroLor.JobData.CChai.Length - 1

                'プログレスバーの更新
                If GarroLor.Poly3D.GaugePercent = True Then
                    GarroLor.BasicTool.GaugeProgress.GaugePercent(CInt(vCHNo / vMaxProgress * 100), GarroLor.Poly3D.Settings.GaugeDispStr(GarroLor.Poly3D.Settings.CCCHAI3D))
                End If

                'コネクター情報の取得
                GarroLor.FileFormat.ColumnHaiData = GarroLor.SetDataClass.SetCCChai(GarroLor.JobData.CChai(vCHNo))

                'コネクターにつながるＣＣＨ起点終点座標の取得
                Dim vStartNode As GarroLor.FileFormat.KEINODExStructure = GarroLor.CalcSub.GetPolyNode(GarroLor.FileFormat.ColumnHaiData.BNodeID)
                ' Here the start and end nodes come from two different IDs, BNodeID and TNodeID.
                ' An ID of 0 on either node skips the entry.
                Dim vEndNode As GarroLor.FileFormat.KEINODExStructure = GarroLor.CalcSub.GetPolyNode(GarroLor.FileFormat.ColumnHaiData.TNodeID)


                '残土（形状）データ名称の設定
                If vStartNode.ID = 0 OrElse vEndNode.ID = 0 Then
                Else
                    'フェーダーの座標を取得する
                    Dim vStartNodeX As Integer
                    Dim vStartNodeY As Integer
                    Dim vStartNodeZ As Integer
                    ' When the start coordinates cannot be read, the entry is dropped with nothing
                    ' stored.
                    If GarroLor.CalcSub.GetPolyNodeXYZ(vStartNode, vStartNodeX, vStartNodeY, vStartNodeZ) = True Then
                        Dim vEndNodeX As Integer
                        Dim vEndNodeY As Integer
                        Dim vEndNodeZ As Integer
                        ' Both coordinate lookups must succeed before any station data is
                        ' requested.
                        If GarroLor.CalcSub.GetPolyNodeXYZ(vEndNode, vEndNodeX, vEndNodeY, vEndNodeZ) = True Then
                            'メモリ位置によって途中でスタート・エンドの座標が入れ替わっている部分の修正（対策）X,Y,ZのいずれかのZ座標を判断基準にする

                            If vStartNodeZ > vEndNodeZ Then
                                ' After this swap, FloorStart is always the smaller Z for every
                                ' record built from this entry.
                                GarroLor.CoordTool.SwapValue(vStartNodeX, vEndNodeX)
                                GarroLor.CoordTool.SwapValue(vStartNodeY, vEndNodeY)
                                GarroLor.CoordTool.SwapValue(vStartNodeZ, vEndNodeZ)
                            End If

                            ' The name is taken from ColumnHaiData, which was loaded at the top of
                            ' this iteration. No second SetCCChai call is made in this pass.
                            Dim vFgoName As String = SCLib4.NoSpc(GarroLor.FileFormat.ColumnHaiData.Fugo)
                            ' An empty name ends the work for this entry.
                            If vFgoName <> "" Then
                                ' vStaKai is derived from both node IDs. It feeds the CCC station
                                ' lookup and the BPL lookup below, so both use the same value.
                                Dim vStaKai As Integer = GarroLor.CalcSub.GetPolyNodeStaKai(GarroLor.FileFormat.ColumnHaiData.BNodeID, GarroLor.FileFormat.ColumnHaiData.TNodeID)
                                '取込に耐えない残土形状等データの設定
                                Dim vStationIO As Integer = GarroLor.SetDataClass.SetCCCstaData(vStaKai, vFgoName)
                                ' A zero station index skips both the main-line part and the
                                ' section part.
                                If vStationIO = 0 Then
                                Else
                                    ' The two ST tests split the work. ST 1 builds only the main
                                    ' line, ST 2 builds only the section records, and any other
                                    ' value, for example 0, builds both.
                                    If GarroLor.FileFormat.ColumnStaticData.ST <> 2 Then
                                        '本線
                                        Dim vPolyData1 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                            .LineID = 2302,
                                            .HaiFile = ColumnNames.ang(),    '  "CCH",
                                            .HaiRec = GarroLor.FileFormat.ColumnHaiData.GID,
                                            .StaFile = ColumnNames.aph(),  '  "CCCSTA",
                                            .StaRec = vStationIO,
                                            .MarkID = 2301,
                                            .FgoName = vFgoName,
                                            .Buzai1 = GarroLor.FileFormat.ColumnStaticData.DX,
                                            .Buzai2 = GarroLor.FileFormat.ColumnStaticData.DY,
                                            .GUID = GarroLor.FileFormat.ColumnHaiData.GUID,
                                            .ShapeType = GetKeijyoFlag(),
                                            .FloorStart = vStartNodeZ,
                                            .FloorEnd = vEndNodeZ
                                        }
                                        ' The enlarged record uses the same margin sums as in the
                                        ' FChai pass: DX plus LW and RW, and DY plus DW and UW.
                                        Dim vPolyData2 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                            .LineID = 2305,
                                            .HaiFile = ColumnNames.ang(),    '  "CCH",
                                            .HaiRec = GarroLor.FileFormat.ColumnHaiData.GID,
                                            .StaFile = ColumnNames.aph(),  '  "CCCSTA",
                                            .StaRec = vStationIO,
                                            .MarkID = 2301,
                                            .FgoName = vFgoName,
                                            .Buzai1 = GarroLor.FileFormat.ColumnStaticData.DX + GarroLor.FileFormat.ColumnHaiData.Fks.LW + GarroLor.FileFormat.ColumnHaiData.Fks.RW,
                                            .Buzai2 = GarroLor.FileFormat.ColumnStaticData.DY + GarroLor.FileFormat.ColumnHaiData.Fks.DW + GarroLor.FileFormat.ColumnHaiData.Fks.UW,
                                            .GUID = GarroLor.FileFormat.ColumnHaiData.GUID,
                                            .ShapeType = GetKeijyoFlag(),
                                            .FloorStart = vStartNodeZ,
                                            .FloorEnd = vEndNodeZ
                                        }

                                        ' After this call, only the SolidNum values decide what is
                                        ' kept.
                                        BuildSolidsFromNodes(vStartNode, vEndNode, vPolyData1, vPolyData2)
                                        ' As in the FChai pass, record 2305 is only stored when
                                        ' record 2302 has solids.
                                        If vPolyData1.SolidNum > 0 Then
                                            j += 1
                                            'データ数に余裕が無くなったときに
                                            If j > vMaxHai Then
                                                vMaxHai = vMaxHai + 1000
                                                ReDim Preserve v3DData(vMaxHai)
                                            End If
                                            v3DData(j) = vPolyData1.Clone
                                            If vPolyData2.SolidNum > 0 Then
                                                j += 1
                                                'データ数に余裕が無くなったときに
                                                If j > vMaxHai Then
                                                    vMaxHai = vMaxHai + 1000
                                                    ReDim Preserve v3DData(vMaxHai)
                                                End If
                                                v3DData(j) = vPolyData2.Clone
                                            End If
                                        End If
                                    Else
                                    End If
                                    ' This test runs independently of the one above. Its Else
                                    ' branch is empty, so ST 1 adds no section records.
                                    If GarroLor.FileFormat.ColumnStaticData.ST <> 1 Then
                                        '法面
                                        Dim vBPLSKijunID As Integer = GarroLor.SetDataClass.SetCJJpos()
                                        ' The ID returned by SetCJJpos selects the CJJ station
                                        ' record. That index becomes StaRec of records 3501 and
                                        ' 3551.
                                        Dim vCJJstaData As Integer = GarroLor.SetDataClass.SetCJJstaData(vBPLSKijunID)

                                        '構造物（ポリゴン）データの設定
                                        Dim vBPLSSyurui As String = ""
                                        ' vBPLSSyurui starts empty and is passed into
                                        ' SetBPLstaData. Whatever it holds afterwards becomes
                                        ' StaFile of records 3401 and 3403 and the third argument
                                        ' of AddSectionSolids.
                                        Dim vBPLSstaData As Integer = GarroLor.SetDataClass.SetBPLstaData(vStaKai, vFgoName, vBPLSSyurui)
                                        '法切線 3-2の作成
                                        Dim vPolyData1 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                            .LineID = 3002,
                                            .HaiFile = ColumnNames.ang(),    '  "CCH",
                                            .HaiRec = GarroLor.FileFormat.ColumnHaiData.GID,
                                            .StaFile = ColumnNames.aph(),  '  "CCCSTA",
                                            .StaRec = vStationIO,
                                            .MarkID = 3001,
                                            .FgoName = vFgoName,
                                            .GUID = GarroLor.FileFormat.ColumnHaiData.GUID,
                                            .ShapeType = GetPatternCode(),
                                            .FloorStart = vStartNodeZ,
                                            .FloorEnd = vEndNodeZ
                                        }
                                        '擬似原線
                                        Dim vPolyData2 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                            .LineID = 3501,
                                            .HaiFile = ColumnNames.ang(),    '  "CCH",
                                            .HaiRec = GarroLor.FileFormat.ColumnHaiData.GID,
                                            .StaFile = ColumnNames.api(),  '  "CJJSTA",
                                            .StaRec = vCJJstaData,
                                            .MarkID = 3001,
                                            .FgoName = vFgoName,
                                            .GUID = GarroLor.FileFormat.ColumnHaiData.GUID,
                                            .FloorStart = vStartNodeZ,
                                            .FloorEnd = vEndNodeZ
                                        }


                                        '法面肩用基準線
                                        Dim vPolyData3 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                            .LineID = 3551,
                                            .HaiFile = ColumnNames.ang(),    '  "CCH",
                                            .HaiRec = GarroLor.FileFormat.ColumnHaiData.GID,
                                            .StaFile = ColumnNames.api(),  '  "CJJSTA",
                                            .StaRec = vCJJstaData,
                                            .MarkID = 3001,
                                            .FgoName = vFgoName,
                                            .GUID = GarroLor.FileFormat.ColumnHaiData.GUID,
                                            .FloorStart = vStartNodeZ,
                                            .FloorEnd = vEndNodeZ
                                        }

                                        '法切線（BSPLデータ）
                                        Dim vPolyData4 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                            .LineID = 3401,
                                            .HaiFile = ColumnNames.aoa(),    '   "BPLS",
                                            .HaiRec = GarroLor.FileFormat.ColumnHaiData.GID,
                                            .StaFile = vBPLSSyurui,
                                            .StaRec = vBPLSstaData,
                                            .MarkID = 3001,
                                            .FgoName = vFgoName,
                                            .GUID = GarroLor.FileFormat.ColumnHaiData.GUID,
                                            .FloorStart = vStartNodeZ,
                                            .FloorEnd = vEndNodeZ
                                        }

                                        '法切線（BSPLデータ) V2LINE
                                        Dim vPolyData5 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                            .LineID = 3403,
                                            .HaiFile = ColumnNames.aoa(), '     "BPLS",
                                            .HaiRec = GarroLor.FileFormat.ColumnHaiData.GID,
                                            .StaFile = vBPLSSyurui,
                                            .StaRec = vBPLSstaData,
                                            .MarkID = 3001,
                                            .FgoName = vFgoName,
                                            .GUID = GarroLor.FileFormat.ColumnHaiData.GUID,
                                            .FloorStart = vStartNodeZ,
                                            .FloorEnd = vEndNodeZ
                                        }


                                        ' AddSectionSolids fills all five section records in one
                                        ' call.
                                        AddSectionSolids(vStartNode, vEndNode, vBPLSSyurui, vPolyData1, vPolyData2, vPolyData3, vPolyData4, vPolyData5)
                                        ' Records 2 to 5 are only looked at when record 1 (3002)
                                        ' has solids. After that each one is checked on its own,
                                        ' so an empty 3551 does not stop 3401 or 3403 from being
                                        ' stored.
                                        If vPolyData1.SolidNum > 0 Then
                                            j += 1
                                            'データ数に余裕が無くなったときに
                                            If j > vMaxHai Then
                                                vMaxHai = vMaxHai + 1000
                                                ReDim Preserve v3DData(vMaxHai)
                                            End If
                                            v3DData(j) = vPolyData1.Clone
                                            ' The storing order is fixed as 3002, 3501, 3551,
                                            ' 3401, 3403. It holds until SortSeq reorders the
                                            ' array.
                                            If vPolyData2.SolidNum > 0 Then
                                                j += 1
                                                'データ数に余裕が無くなったときに
                                                If j > vMaxHai Then
                                                    vMaxHai = vMaxHai + 1000
                                                    ReDim Preserve v3DData(vMaxHai)
                                                End If
                                                v3DData(j) = vPolyData2.Clone
                                            End If
                                            ' Each append repeats the same growth check, because
                                            ' any of the seven possible appends in one entry can
                                            ' cross the bound.
                                            If vPolyData3.SolidNum > 0 Then
                                                j += 1
                                                'データ数に余裕が無くなったときに
                                                If j > vMaxHai Then
                                                    vMaxHai = vMaxHai + 1000
                                                    ReDim Preserve v3DData(vMaxHai)
                                                End If
                                                v3DData(j) = vPolyData3.Clone
                                            End If
                                            If vPolyData4.SolidNum > 0 Then
                                                j += 1
                                                'データ数に余裕が無くなったときに
                                                If j > vMaxHai Then
                                                    vMaxHai = vMaxHai + 1000
                                                    ReDim Preserve v3DData(vMaxHai)
                                                End If
                                                v3DData(j) = vPolyData4.Clone
                                            End If
                                            If vPolyData5.SolidNum > 0 Then
                                                j += 1
                                                'データ数に余裕が無くなったときに
                                                If j > vMaxHai Then
                                                    vMaxHai = vMaxHai + 1000
                                                    ReDim Preserve v3DData(vMaxHai)
                                                End If
                                                v3DData(j) = vPolyData5.Clone
                                            End If
                                        End If
                                    Else
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next vCHNo

            '終了処理
            ReDim Preserve v3DData(j)
            ' As in the FChai pass, the trimmed array, including slot 0, is handed to SortSeq.
            GarroLor.Poly3D.SortSeq(v3DData)
            If GarroLor.Poly3D.GaugePercent = True Then
                'プログレスバーの更新
                GarroLor.BasicTool.GaugeProgress.GaugePercent(100, GarroLor.Poly3D.Settings.GaugeDispStr(GarroLor.Poly3D.Settings.CCCHAI3D))
            End If
            ' Returns a 1-based result. When nothing was stored, only the default slot 0 remains.
            Return v3DData

        End Function


        '　　残土（形状）データの設定
        Friend Shared Function BuildPpPolygons() As GarroLor.FileFormat.Polygon3DArrayxStructure()

            ' Works like the other passes over JobData.PPhai, gated by OutPileDATA. Each entry
            ' keeps at most one main-line record (2802) and at most one section record (3702).
            Dim v3DData() As GarroLor.FileFormat.Polygon3DArrayxStructure = Nothing
            ' Starts with the same 1000-slot bound and the same growth step as the other passes.
            Dim vMaxHai As Integer = 1000

            ' j is the last filled index. Slot 0 is never written.
            Dim j As Integer = 0

            Dim vMaxProgress As Integer
            ' Uses the same percentage formula, with the last index of PPhai as the divisor.
            vMaxProgress = GarroLor.JobData.PPhai.Length - 1

            With GarroLor.Poly3D.Settings
                ' Returns Nothing with no allocation when pile output is off.
                If Not .OutPileDATA Then Return v3DData
            End With

            ' Slots 0 to 1000 are allocated before the loop.
            ReDim v3DData(vMaxHai)

            Dim vCHNo As Integer
            'ＰＰフェーダー情報の設定
            For vCHNo = 1 To GarroLor.JobData.PPhai.Length - 1
                'プログレスバーの更新
                If GarroLor.Poly3D.GaugePercent = True Then
                    'プログレスバーの更新
                    GarroLor.BasicTool.GaugeProgress.GaugePercent(CInt(vCHNo / vMaxProgress * 100), GarroLor.Poly3D.Settings.GaugeDispStr(GarroLor.Poly3D.Settings.PPTHAI3D))
                End If

                'フェーダー情報の取得
                GarroLor.FileFormat.PileHaiData = GarroLor.SetDataClass.SetPPPhai(GarroLor.JobData.PPhai(vCHNo))

                '構造物（ポリゴン）データの設定
                'フェーダーにつながるＣＣＨ起点終点ノード
                Dim vStartNode As GarroLor.FileFormat.KEINODExStructure = GarroLor.CalcSub.GetPolyNode(GarroLor.FileFormat.PileHaiData.BNodeID)
                ' Start and end nodes come from BNodeID and TNodeID. An ID of 0 on either skips
                ' the entry.
                Dim vEndNode As GarroLor.FileFormat.KEINODExStructure = GarroLor.CalcSub.GetPolyNode(GarroLor.FileFormat.PileHaiData.TNodeID)

                '構造物（ポリゴン）データ名称の設定
                If vStartNode.ID = 0 OrElse vEndNode.ID = 0 Then
                Else
                    'フェーダー-の座標を取得する
                    Dim vStartNodeX As Integer
                    Dim vStartNodeY As Integer
                    Dim vStartNodeZ As Integer
                    ' A failed coordinate lookup drops the entry.
                    If GarroLor.CalcSub.GetPolyNodeXYZ(vStartNode, vStartNodeX, vStartNodeY, vStartNodeZ) = True Then
                        Dim vEndNodeX As Integer
                        Dim vEndNodeY As Integer
                        Dim vEndNodeZ As Integer
                        ' Both nodes need coordinates before the Z comparison below.
                        If GarroLor.CalcSub.GetPolyNodeXYZ(vEndNode, vEndNodeX, vEndNodeY, vEndNodeZ) = True Then
                            'メモリ位置によって途中でスタート・エンドの座標が入れ替わっている部分の修正（対策）X,Y,ZのいずれかのZ座標を判断基準にする

                            If vStartNodeZ > vEndNodeZ Then
                                ' The swap keeps FloorStart at or below FloorEnd for the pile
                                ' records.
                                GarroLor.CoordTool.SwapValue(vStartNodeX, vEndNodeX)
                                GarroLor.CoordTool.SwapValue(vStartNodeY, vEndNodeY)
                                GarroLor.CoordTool.SwapValue(vStartNodeZ, vEndNodeZ)
                            End If

                            'フェーダー名称
                            Dim vFgoName As String = SCLib4.NoSpc(GarroLor.FileFormat.PileHaiData.Fugo)

                            ' An empty name ends the work for this entry.
                            If vFgoName <> "" Then
                                'フェーダー（中心線）
                                'フェーダーにつながるＣＣＨ起点終点の残土座標、径を取得
                                'ＣＣＨ関連の情報を取得
                                '取込に耐えない残土形状等データの設定（フェーダーとステーのみ)
                                Dim vStaKai As Integer = GarroLor.CalcSub.GetPolyNodeStaKai(GarroLor.FileFormat.PileHaiData.BNodeID, GarroLor.FileFormat.PileHaiData.TNodeID)
                                ' When both node IDs are equal and vStaKai is above JobData.Nspz,
                                ' vStaKai drops by one before the station lookup. With IDs 7 and
                                ' 7, vStaKai 5 and Nspz 4, the lookup uses 4. With vStaKai 4 it
                                ' stays 4.
                                If GarroLor.FileFormat.PileHaiData.BNodeID = GarroLor.FileFormat.PileHaiData.TNodeID And vStaKai > GarroLor.JobData.Nspz Then
                                    vStaKai -= 1
                                End If

                                ' A zero station index skips the entry.
                                Dim vStationIO As Integer = GarroLor.SetDataClass.SetPPPstaData(vStaKai, vFgoName)
                                If vStationIO = 0 Then
                                Else
                                    ' ColumnHaiData is rebuilt from PileHaiData before the shared
                                    ' ColumnStaticData is tested.
                                    GarroLor.FileFormat.ColumnHaiData = GarroLor.SetDataClass.SetCCChai(GarroLor.FileFormat.PileHaiData)
                                    ' As in the CChai pass, ST 2 skips the main line and ST 1
                                    ' skips the section part.
                                    If GarroLor.FileFormat.ColumnStaticData.ST <> 2 Then
                                        ' Only the base outline is built here. Unlike the other
                                        ' passes, no widened record with the Fks margins is made.
                                        Dim vPolyData1 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                            .LineID = 2802,
                                            .HaiFile = ColumnNames.anp(),  '  "PPH",
                                            .HaiRec = GarroLor.FileFormat.PileHaiData.GID,
                                            .StaFile = ColumnNames.apg(),  '  "PPCSTA",
                                            .StaRec = vStationIO,
                                            .MarkID = 2801,
                                            .FgoName = vFgoName,
                                            .Buzai1 = GarroLor.FileFormat.ColumnStaticData.DX,
                                            .Buzai2 = GarroLor.FileFormat.ColumnStaticData.DY,
                                            .GUID = GarroLor.FileFormat.PileHaiData.GUID,
                                            .ShapeType = GetKeijyoFlag(),
                                            .FloorStart = vStartNodeZ,
                                            .FloorEnd = vEndNodeZ
                                        }
                                        ' vPolyData2 is an empty record passed only because
                                        ' BuildSolidsFromNodes takes two. It is never stored.
                                        Dim vPolyData2 As New GarroLor.FileFormat.Polygon3DArrayxStructure
                                        ' Only vPolyData1's SolidNum is checked after this call.
                                        BuildSolidsFromNodes(vStartNode, vEndNode, vPolyData1, vPolyData2)
                                        ' One pile entry adds at most one main-line record.
                                        If vPolyData1.SolidNum > 0 Then
                                            j += 1
                                            'データ数に余裕が無くなったときに
                                            If j > vMaxHai Then
                                                vMaxHai = vMaxHai + 1000
                                                ReDim Preserve v3DData(vMaxHai)
                                            End If
                                            ' The stored copy comes from Clone, as in the other
                                            ' passes.
                                            v3DData(j) = vPolyData1.Clone
                                        End If
                                    Else
                                    End If
                                    'フェーダーの法面
                                    If GarroLor.FileFormat.ColumnStaticData.ST <> 1 Then
                                        '　　構造物（ポリゴン）データの設定
                                        GarroLor.FileFormat.CjjStaticData = New GarroLor.FileFormat.CJJSTAxStructure
                                        ' An empty string is passed as the third argument of
                                        ' AddSectionSolids. In the CChai pass this argument comes
                                        ' from SetBPLstaData.
                                        Dim vBPLSKijunID As String = ""

                                        '構造物（ポリゴン）データの設定
                                        GarroLor.FileFormat.BasePlateStaticData = New GarroLor.FileFormat.BPLSTAxStructure
                                        ' The three shared structures are replaced with new
                                        ' instances before AddSectionSolids, so it does not see
                                        ' values left by an earlier entry or by the CChai pass.
                                        GarroLor.FileFormat.ConcreteBasePlateData = New GarroLor.FileFormat.CBPSTAxStructure
                                        ' Record 3702 takes its ShapeType from GetPatternCode and
                                        ' its station from the PP station index, not from a CJJ or
                                        ' BPL lookup.
                                        Dim vPolyData1 As New GarroLor.FileFormat.Polygon3DArrayxStructure With {
                                            .LineID = 3702,
                                            .HaiFile = ColumnNames.anp(),  '  "PPH",
                                            .HaiRec = GarroLor.FileFormat.PileHaiData.GID,
                                            .StaFile = ColumnNames.apg(),  '  "PPCSTA",
                                            .StaRec = vStationIO,
                                            .MarkID = 3701,
                                            .FgoName = vFgoName,
                                            .GUID = GarroLor.FileFormat.PileHaiData.GUID,
                                            .ShapeType = GetPatternCode(),
                                            .FloorStart = vStartNodeZ,
                                            .FloorEnd = vEndNodeZ
                                        }

                                        ' Records 2 to 5 are blank placeholders matching the
                                        ' AddSectionSolids signature. None of them is ever stored.
                                        Dim vPolyData2 As New GarroLor.FileFormat.Polygon3DArrayxStructure
                                        Dim vPolyData3 As New GarroLor.FileFormat.Polygon3DArrayxStructure
                                        Dim vPolyData4 As New GarroLor.FileFormat.Polygon3DArrayxStructure
                                        Dim vPolyData5 As New GarroLor.FileFormat.Polygon3DArrayxStructure
                                        ' Only vPolyData1 from this call can reach the result.
                                        AddSectionSolids(vStartNode, vEndNode, vBPLSKijunID, vPolyData1, vPolyData2, vPolyData3, vPolyData4, vPolyData5)
                                        ' One pile entry therefore adds at most two records in
                                        ' total.
                                        If vPolyData1.SolidNum > 0 Then
                                            j += 1
                                            'データ数に余裕が無くなったときに
                                            If j > vMaxHai Then
                                                vMaxHai = vMaxHai + 1000
                                                ReDim Preserve v3DData(vMaxHai)
                                            End If
                                            v3DData(j) = vPolyData1.Clone
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next vCHNo

            '終了処理
            ReDim Preserve v3DData(j)
            ' The array was trimmed to 0..j above and is sorted with slot 0 included.
            GarroLor.Poly3D.SortSeq(v3DData)
            ' The gauge is set to 100 at the end when progress display is on.
            If GarroLor.Poly3D.GaugePercent = True Then
                GarroLor.BasicTool.GaugeProgress.GaugePercent(100, GarroLor.Poly3D.Settings.GaugeDispStr(GarroLor.Poly3D.Settings.PPTHAI3D))
            End If
            ' As in the other passes, the result is 1-based and never empty once allocated.
            Return v3DData

        End Function

        '　　残土（形状）データの設定
        Friend Shared Function ArrangeSolidPolygons( _
        ByVal vA As GarroLor.FileFormat.Polygon3DArrayxStructure, _
        ByVal vATypeName As String, _
        ByVal vPlane As GarroLor.CoordTool.Plane3D _
        ) As GarroLor.Poly3D.PolyDataArrangeDraw

            ' Walks the solids of vA, which are indexed from 1, and writes the same geometry into
            ' both vRet.Simple and vRet.Detail. When SolidNum is 0, the loop does not run and the
            ' returned object has no solids drawn into it.
            Dim vRet As New GarroLor.Poly3D.PolyDataArrangeDraw
            Dim i As Integer
            '簡易
            '構造物属性の設定
            '中の法面情報は中に入っているので区別をする必要が無い()
            For i = 1 To vA.SolidNum
                ' A PointNum of -1 marks a solid given by two points and a corner value, which is
                ' expanded into a box here. Any other solid is drawn from its own outline.
                If vA.Solids(i).PointNum = -1 Then
                    '角が３角（十字断面ではない場合)
                    Dim vPointDef(0 To 8) As GarroLor.CoordTool.Point3D
                    ' Points(1) and Points(2) are the axis endpoints of the box. vPointDef holds
                    ' the nine points, indexes 0 to 8, that SquareBoxCorners fills.
                    Dim vSPoint As New GarroLor.CoordTool.Point3D(vA.Solids(i).Points(1).x, vA.Solids(i).Points(1).y, vA.Solids(i).Points(1).z)
                    Dim vEPoint As New GarroLor.CoordTool.Point3D(vA.Solids(i).Points(2).x, vA.Solids(i).Points(2).y, vA.Solids(i).Points(2).z)
                    ' PointFlag is read as a Double and passed to SquareBoxCorners as the corner
                    ' value.
                    Dim vCorner As Double = vA.Solids(i).PointFlag
                    ' vPointDef must be filled here before CutBoxEnd and DrawBoxEdges read it.
                    GarroLor.CalcSub.SquareBoxCorners(vSPoint, vEPoint, vCorner, vPointDef)
                    Dim vNormalVectXDouble As Double
                    Dim vNormalVectYDouble As Double
                    Dim vNormalVectZDouble As Double
                    ' The vector KeiVec derives from the start and end points is used as the
                    ' normal of both end planes below.
                    GarroLor.CoordTool.KeiVec(vSPoint.x, vSPoint.y, vSPoint.z, vEPoint.x, vEPoint.y, vEPoint.z, vNormalVectXDouble, vNormalVectYDouble, vNormalVectZDouble)

                    ' The box is cut twice: by a plane through the start point, passed with 0,
                    ' then by a plane through the end point, passed with 1. Both cuts happen
                    ' before any drawing.
                    GarroLor.CalcSub.CutBoxEnd(vPointDef, New GarroLor.CoordTool.Plane3D(vSPoint.x, vSPoint.y, vSPoint.z, vNormalVectXDouble, vNormalVectYDouble, vNormalVectZDouble), 0)
                    GarroLor.CalcSub.CutBoxEnd(vPointDef, New GarroLor.CoordTool.Plane3D(vEPoint.x, vEPoint.y, vEPoint.z, vNormalVectXDouble, vNormalVectYDouble, vNormalVectZDouble), 1)
                    ' vPlane and the record's LineID are passed only in this box branch. The same
                    ' call is made for Simple and for Detail, so the two sets get identical edges.
                    GarroLor.CalcSub.DrawBoxEdges(vATypeName, vPlane, vA.LineID, vA.Solids(i), vPointDef, vRet.Simple, False)
                    GarroLor.CalcSub.DrawBoxEdges(vATypeName, vPlane, vA.LineID, vA.Solids(i), vPointDef, vRet.Detail, False)
                Else
                    ' Non-box solids are drawn by DrawSolidOutline into both sets, without vPlane.
                    GarroLor.CalcSub.DrawSolidOutline(vATypeName, vA.Solids(i), vRet.Simple)
                    GarroLor.CalcSub.DrawSolidOutline(vATypeName, vA.Solids(i), vRet.Detail)
                End If
            Next i

            ' vRet holds whatever the draw calls added for all solids of vA.
            Return vRet
        End Function

    End Class
End Namespace
