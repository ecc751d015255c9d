' Writes an array of KOBTHAI records into a SQLite table through the class's shared `_command`
' object and returns a status code. `WriteKOBTHAI` opens the connection itself when `AutoAccess`
' is set and makes sure the table exists through `CreateKobthaiTable`. It then builds one INSERT
' text from 100 fragments in `ab.SqlQueryText` and runs it once per record, binding 49 named
' parameters that flatten each record's nested structures. The result is 0 on success, the SQLite
' error code, or 10000 for any other failure. A nonzero result clears `_succeeded`, while a zero
' result after the insert loop triggers `UpdateJobInfo` once the connection is closed.
Option Strict Off
Option Explicit On

Imports System.Data
Imports System.Data.SQLite


Partial Public Class DB

    '-----------------------------------------------------------------------------
    'フィールド

#Region "KOBTHAI データアクセス処理"
    '-----------------------------------------------------------------------
    ' KOBTHAI  → DBデータ変換
    '-----------------------------------------------------------------------
    Public Function WriteKOBTHAI(ByVal wdata() As FileFormat.KOBTHAIxStructure) As Integer
        ' `lret` holds the row count from each `ExecuteNonQuery` inside the loop and the final
        ' status afterwards: 0 for success, 10000 for a generic failure, or a SQLite error code.
        Dim lret As Integer
        Dim n As Integer
        Dim sSql As String

        ' Starting at 0 makes the empty-input return below report success.
        lret = 0
        ' With `AutoAccess` set, this method owns the connection for the call: it opens here and
        ' closes on both exit paths, the early return and the end of the method.
        If AutoAccess Then
            Open()
        End If

        ' Table creation runs before the empty-input check, so the table is ensured even when
        ' there is nothing to write.
        Call CreateKobthaiTable()

        ' The array is treated as 1-based and element 0 is never written. `OrElse` keeps `UBound`
        ' from being called on `Nothing`. Nothing or a single-element array (`UBound` 0) returns 0
        ' without calling `UpdateJobInfo`. For example, `UBound` 3 writes elements 1, 2 and 3.
        If (wdata Is Nothing) = True OrElse UBound(wdata) < 1 Then
            If AutoAccess Then
                Close()
            End If
            Return lret
        End If

        'データセット用にINSERTコマンド作成
        sSql = ab.SqlQueryText.KobthaiInsert001()
        ' Fragments are appended in numeric order with no separator added, so each fragment must
        ' carry its own spacing and punctuation for the assembled statement to be valid.
        sSql &= ab.SqlQueryText.KobthaiInsert002()
        sSql &= ab.SqlQueryText.KobthaiInsert003()
        sSql &= ab.SqlQueryText.KobthaiInsert004()
        sSql &= ab.SqlQueryText.KobthaiInsert005()
        sSql &= ab.SqlQueryText.KobthaiInsert006()
        sSql &= ab.SqlQueryText.KobthaiInsert007()
        sSql &= ab.SqlQueryText.KobthaiInsert008()
        sSql &= ab.SqlQueryText.KobthaiInsert009()
        sSql &= ab.SqlQueryText.KobthaiInsert010()
        sSql &= ab.SqlQueryText.KobthaiInsert011()
        sSql &= ab.SqlQueryText.KobthaiInsert012()
        sSql &= ab.SqlQueryText.KobthaiInsert013()
        sSql &= ab.SqlQueryText.KobthaiInsert014()
        sSql &= ab.SqlQueryText.KobthaiInsert015()
        sSql &= ab.SqlQueryText.KobthaiInsert016()
        sSql &= ab.SqlQueryText.KobthaiInsert017()
        sSql &= ab.SqlQueryText.KobthaiInsert018()
        sSql &= ab.SqlQueryText.KobthaiInsert019()
        sSql &= ab.SqlQueryText.KobthaiInsert020()
        sSql &= ab.SqlQueryText.KobthaiInsert021()
        sSql &= ab.SqlQueryText.KobthaiInsert022()
        sSql &= ab.SqlQueryText.KobthaiInsert023()
        sSql &= ab.SqlQueryText.KobthaiInsert024()
        sSql &= ab.SqlQueryText.KobthaiInsert025()
        sSql &= ab.SqlQueryText.KobthaiInsert026()
        sSql &= ab.SqlQueryText.KobthaiInsert027()
        sSql &= ab.SqlQueryText.KobthaiInsert028()
        sSql &= ab.SqlQueryText.KobthaiInsert029()
        sSql &= ab.SqlQueryText.KobthaiInsert030()
        sSql &= ab.SqlQueryText.KobthaiInsert031()
        sSql &= ab.SqlQueryText.KobthaiInsert032()
        sSql &= ab.SqlQueryText.KobthaiInsert033()
        sSql &= ab.SqlQueryText.KobthaiInsert034()
        sSql &= ab.SqlQueryText.KobthaiInsert035()
        sSql &= ab.SqlQueryText.KobthaiInsert036()
        sSql &= ab.SqlQueryText.KobthaiInsert037()
        sSql &= ab.SqlQueryText.KobthaiInsert038()
        sSql &= ab.SqlQueryText.KobthaiInsert039()
        sSql &= ab.SqlQueryText.KobthaiInsert040()
        sSql &= ab.SqlQueryText.KobthaiInsert041()
        sSql &= ab.SqlQueryText.KobthaiInsert042()
        sSql &= ab.SqlQueryText.KobthaiInsert043()
        sSql &= ab.SqlQueryText.KobthaiInsert044()
        sSql &= ab.SqlQueryText.KobthaiInsert045()
        sSql &= ab.SqlQueryText.KobthaiInsert046()
        sSql &= ab.SqlQueryText.KobthaiInsert047()
        sSql &= ab.SqlQueryText.KobthaiInsert048()
        sSql &= ab.SqlQueryText.KobthaiInsert049()
        sSql &= ab.SqlQueryText.KobthaiInsert050()
        sSql &= ab.SqlQueryText.KobthaiInsert051()
        sSql &= ab.SqlQueryText.KobthaiInsert052()
        sSql &= ab.SqlQueryText.KobthaiInsert053()
        sSql &= ab.SqlQueryText.KobthaiInsert054()
        sSql &= ab.SqlQueryText.KobthaiInsert055()
        sSql &= ab.SqlQueryText.KobthaiInsert056()
        sSql &= ab.SqlQueryText.KobthaiInsert057()
        sSql &= ab.SqlQueryText.KobthaiInsert058()
        sSql &= ab.SqlQueryText.KobthaiInsert059()
        sSql &= ab.SqlQueryText.KobthaiInsert060()
        sSql &= ab.SqlQueryText.KobthaiInsert061()
        sSql &= ab.SqlQueryText.KobthaiInsert062()
        sSql &= ab.SqlQueryText.KobthaiInsert063()
        sSql &= ab.SqlQueryText.KobthaiInsert064()
        sSql &= ab.SqlQueryText.KobthaiInsert065()
        sSql &= ab.SqlQueryText.KobthaiInsert066()
        sSql &= ab.SqlQueryText.KobthaiInsert067()
        sSql &= ab.SqlQueryText.KobthaiInsert068()
        sSql &= ab.SqlQueryText.KobthaiInsert069()
        sSql &= ab.SqlQueryText.KobthaiInsert070()
        sSql &= ab.SqlQueryText.KobthaiInsert071()
        sSql &= ab.SqlQueryText.KobthaiInsert072()
        sSql &= ab.SqlQueryText.KobthaiInsert073()
        sSql &= ab.SqlQueryText.KobthaiInsert074()
        sSql &= ab.SqlQueryText.KobthaiInsert075()
        sSql &= ab.SqlQueryText.KobthaiInsert076()
        sSql &= ab.SqlQueryText.KobthaiInsert077()
        sSql &= ab.SqlQueryText.KobthaiInsert078()
        sSql &= ab.SqlQueryText.KobthaiInsert079()
        sSql &= ab.SqlQueryText.KobthaiInsert080()
        sSql &= ab.SqlQueryText.KobthaiInsert081()
        sSql &= ab.SqlQueryText.KobthaiInsert082()
        sSql &= ab.SqlQueryText.KobthaiInsert083()
        sSql &= ab.SqlQueryText.KobthaiInsert084()
        sSql &= ab.SqlQueryText.KobthaiInsert085()
        sSql &= ab.SqlQueryText.KobthaiInsert086()
        sSql &= ab.SqlQueryText.KobthaiInsert087()
        sSql &= ab.SqlQueryText.KobthaiInsert088()
        sSql &= ab.SqlQueryText.KobthaiInsert089()
        sSql &= ab.SqlQueryText.KobthaiInsert090()
        sSql &= ab.SqlQueryText.KobthaiInsert091()
        sSql &= ab.SqlQueryText.KobthaiInsert092()
        sSql &= ab.SqlQueryText.KobthaiInsert093()
        sSql &= ab.SqlQueryText.KobthaiInsert094()
        sSql &= ab.SqlQueryText.KobthaiInsert095()
        sSql &= ab.SqlQueryText.KobthaiInsert096()
        sSql &= ab.SqlQueryText.KobthaiInsert097()
        sSql &= ab.SqlQueryText.KobthaiInsert098()
        sSql &= ab.SqlQueryText.KobthaiInsert099()
        sSql &= ab.SqlQueryText.KobthaiInsert100()

        ' Only the insert loop is guarded; opening, closing and `UpdateJobInfo` run outside this
        ' `Try`.
        Try
            'インサート実行
            For n = 1 To UBound(wdata)
                ' The same `_command` is reused for every record, so its parameters are cleared
                ' first; otherwise each pass would keep adding the previous record's parameters
                ' under the same names.
                _command.Parameters.Clear()
                ' The declared `DbType` fixes how each field is bound. Ids use `Int32`. `Sigu`,
                ' `AutoFlag` and `MinKEI` use `Int16`. Offsets, finishes, covers, angle and rebar
                ' lengths use `Double`. `Fugo`, `Hold`, the fuse flags and the GUID use `String`.
                _command.Parameters.Add(ab.SqlQueryText.ParamGroupId(), DbType.Int32).Value = wdata(n).GID
                _command.Parameters.Add(ab.SqlQueryText.ParamStartNodeId(), DbType.Int32).Value = wdata(n).SNodeID
                _command.Parameters.Add(ab.SqlQueryText.ParamEndNodeId(), DbType.Int32).Value = wdata(n).ENodeID
                _command.Parameters.Add(ab.SqlQueryText.ParamFugo(), DbType.String).Value = wdata(n).Fugo
                ' The offset pair `OffsetRC` is flattened into start X/Y/Z followed by end X/Y/Z.
                _command.Parameters.Add(ab.SqlQueryText.ParamOffsetStartX(), DbType.Double).Value = wdata(n).OffsetRC.SX
                _command.Parameters.Add(ab.SqlQueryText.ParamOffsetStartY(), DbType.Double).Value = wdata(n).OffsetRC.SY
                _command.Parameters.Add(ab.SqlQueryText.ParamOffsetStartZ(), DbType.Double).Value = wdata(n).OffsetRC.SZ
                _command.Parameters.Add(ab.SqlQueryText.ParamOffsetEndX(), DbType.Double).Value = wdata(n).OffsetRC.EX
                _command.Parameters.Add(ab.SqlQueryText.ParamOffsetEndY(), DbType.Double).Value = wdata(n).OffsetRC.EY
                _command.Parameters.Add(ab.SqlQueryText.ParamOffsetEndZ(), DbType.Double).Value = wdata(n).OffsetRC.EZ
                _command.Parameters.Add(ab.SqlQueryText.ParamFinishLeft(), DbType.Double).Value = wdata(n).Fks.LW
                _command.Parameters.Add(ab.SqlQueryText.ParamFinishDown(), DbType.Double).Value = wdata(n).Fks.DW
                _command.Parameters.Add(ab.SqlQueryText.ParamFinishRight(), DbType.Double).Value = wdata(n).Fks.RW
                _command.Parameters.Add(ab.SqlQueryText.ParamFinishUp(), DbType.Double).Value = wdata(n).Fks.UW
                _command.Parameters.Add(ab.SqlQueryText.ParamSiguStart(), DbType.Int16).Value = wdata(n).Sigu.S
                _command.Parameters.Add(ab.SqlQueryText.ParamSiguEnd(), DbType.Int16).Value = wdata(n).Sigu.E
                _command.Parameters.Add(ab.SqlQueryText.ParamAngle(), DbType.Double).Value = wdata(n).Angle
                _command.Parameters.Add(ab.SqlQueryText.ParamHold(), DbType.String).Value = wdata(n).Hold
                ' `FugoPos` holds an upper and a lower entry (`FuseU`, `FuseD`), and each
                ' contributes a flag plus X and Y positions.
                _command.Parameters.Add(ab.SqlQueryText.ParamFuseUpperFlag(), DbType.String).Value = wdata(n).FugoPos.FuseU.Flag
                _command.Parameters.Add(ab.SqlQueryText.ParamFuseUpperX(), DbType.Double).Value = wdata(n).FugoPos.FuseU.Xpos
                _command.Parameters.Add(ab.SqlQueryText.ParamFuseUpperY(), DbType.Double).Value = wdata(n).FugoPos.FuseU.Ypos
                _command.Parameters.Add(ab.SqlQueryText.ParamFuseLowerFlag(), DbType.String).Value = wdata(n).FugoPos.FuseD.Flag
                _command.Parameters.Add(ab.SqlQueryText.ParamFuseLowerX(), DbType.Double).Value = wdata(n).FugoPos.FuseD.Xpos
                _command.Parameters.Add(ab.SqlQueryText.ParamFuseLowerY(), DbType.Double).Value = wdata(n).FugoPos.FuseD.Ypos
                _command.Parameters.Add(ab.SqlQueryText.ParamGuid(), DbType.String).Value = wdata(n).GUID
                _command.Parameters.Add(ab.SqlQueryText.ParamAutoFlagStart(), DbType.Int16).Value = wdata(n).AutoFlagS
                _command.Parameters.Add(ab.SqlQueryText.ParamAutoFlagEnd(), DbType.Int16).Value = wdata(n).AutoFlagE
                _command.Parameters.Add(ab.SqlQueryText.ParamCoverLeft(), DbType.Double).Value = wdata(n).Kbr.L
                _command.Parameters.Add(ab.SqlQueryText.ParamCoverDown(), DbType.Double).Value = wdata(n).Kbr.D
                _command.Parameters.Add(ab.SqlQueryText.ParamCoverRight(), DbType.Double).Value = wdata(n).Kbr.R
                _command.Parameters.Add(ab.SqlQueryText.ParamCoverUp(), DbType.Double).Value = wdata(n).Kbr.U
                ' `Rebar.NigeS` and `Rebar.NigeE` each contribute six values, U1–U3 then D1–D3.
                ' These are followed by the `TopYocho` pair, `AnchorMinLength` and the three
                ' `Hara` values.
                _command.Parameters.Add(ab.SqlQueryText.ParamNigeStartU1(), DbType.Double).Value = wdata(n).Rebar.NigeS.U1
                _command.Parameters.Add(ab.SqlQueryText.ParamNigeStartU2(), DbType.Double).Value = wdata(n).Rebar.NigeS.U2
                _command.Parameters.Add(ab.SqlQueryText.ParamNigeStartU3(), DbType.Double).Value = wdata(n).Rebar.NigeS.U3
                _command.Parameters.Add(ab.SqlQueryText.ParamNigeStartD1(), DbType.Double).Value = wdata(n).Rebar.NigeS.D1
                _command.Parameters.Add(ab.SqlQueryText.ParamNigeStartD2(), DbType.Double).Value = wdata(n).Rebar.NigeS.D2
                _command.Parameters.Add(ab.SqlQueryText.ParamNigeStartD3(), DbType.Double).Value = wdata(n).Rebar.NigeS.D3
                _command.Parameters.Add(ab.SqlQueryText.ParamNigeEndU1(), DbType.Double).Value = wdata(n).Rebar.NigeE.U1
                _command.Parameters.Add(ab.SqlQueryText.ParamNigeEndU2(), DbType.Double).Value = wdata(n).Rebar.NigeE.U2
                _command.Parameters.Add(ab.SqlQueryText.ParamNigeEndU3(), DbType.Double).Value = wdata(n).Rebar.NigeE.U3
                _command.Parameters.Add(ab.SqlQueryText.ParamNigeEndD1(), DbType.Double).Value = wdata(n).Rebar.NigeE.D1
                _command.Parameters.Add(ab.SqlQueryText.ParamNigeEndD2(), DbType.Double).Value = wdata(n).Rebar.NigeE.D2
                _command.Parameters.Add(ab.SqlQueryText.ParamNigeEndD3(), DbType.Double).Value = wdata(n).Rebar.NigeE.D3
                _command.Parameters.Add(ab.SqlQueryText.ParamTopYochoTanbu(), DbType.Double).Value = wdata(n).Rebar.TopYocho.Tanbu
                _command.Parameters.Add(ab.SqlQueryText.ParamTopYochoChuou(), DbType.Double).Value = wdata(n).Rebar.TopYocho.Chuou
                _command.Parameters.Add(ab.SqlQueryText.ParamAnchorMinLength(), DbType.Double).Value = wdata(n).Rebar.AnchorMinLength
                _command.Parameters.Add(ab.SqlQueryText.ParamHaraYocho(), DbType.Double).Value = wdata(n).Rebar.Hara.Yocho
                _command.Parameters.Add(ab.SqlQueryText.ParamHaraMinKei(), DbType.Int16).Value = wdata(n).Rebar.Hara.MinKEI
                _command.Parameters.Add(ab.SqlQueryText.ParamHaraTeichaku(), DbType.Double).Value = wdata(n).Rebar.Hara.Teichaku

                ' The same text is reassigned on every pass and is set only after the parameters,
                ' just before execution.
                _command.CommandText = sSql
                'データベース書き込み
                lret = _command.ExecuteNonQuery()
                ' Any positive row count is turned into 0, so after the loop `lret` is a status
                ' and not a count. A count of 0 becomes 10000 and ends the loop; records already
                ' executed on earlier passes are not undone here.
                If lret > 0 Then
                    lret = 0
                Else
                    '失敗
                    lret = 10000
                    Exit For
                End If
            Next n
        Catch ex As SQLiteException
            ' A SQLite failure returns the exception's `ErrorCode` and leaves `_lastErrorMessage`
            ' unchanged in this branch.
            lret = ex.ErrorCode
        Catch ex As Exception
            ' Any other exception records its message and maps to the generic failure code 10000.
            _lastErrorMessage = ex.Message
            ' Failure
            lret = 10000
        End Try
        ' `_succeeded` is only ever set to False in this method, never back to True, so one failed
        ' call leaves it False for later successful calls unless it is reset elsewhere.
        If lret <> 0 Then
            _succeeded = False
        End If
        ' This close is reached after errors as well, because both exception kinds are caught
        ' above.
        If AutoAccess Then
            Close()
        End If
        ' `UpdateJobInfo` runs only when every record was inserted. It runs after the connection
        ' has been closed when `AutoAccess` is set, and never on the empty-input return.
        If lret = 0 Then
            '図面編集時間更新
            Call UpdateJobInfo()
        End If
        ' Assigning to the function name returns `lret`, the same as `Return lret`.
        WriteKOBTHAI = lret
    End Function
#End Region

End Class
