' Fills the caller's JOINT array from one SQLite query and returns a status: 0 for success or an
' empty count, 10000 when no row is read or a non-SQLite exception occurs, or the SQLiteException
' error code. When JFugo equals the text built from Βқ and yfinf, Mode picks a whole-table or
' filtered load: GetRecordNumber sizes the array first, and the same filter is then appended to
' the query. Any other JFugo is run as the query itself, with one slot prepared. Each row is
' copied, matched by column name, into the next 1-based slot. The method shares _command,
' _succeeded, _lastErrorMessage and AutoAccess with the rest of DB. When AutoAccess is set, it
' opens the connection before counting and closes it on every exit.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCData

Partial Public Class DB

    ''' <summary>
    ''' 柱梁接合部を読込む
    ''' </summary>
    Private Function LoadRecords(ByVal Mode As Integer, ByVal yfinf As String, _
                                    ByRef JOINT() As FileFormat.GGGSTAxStructure, ByVal JFugo As String) As Integer
        ' i walks array slots and result columns. JNO first holds the row count from
        ' GetRecordNumber, then is reused as the 1-based slot for the row being read. It starts at
        ' 0 and stays 0 when no Mode branch assigns it.
        Dim i As Integer, JNO As Integer
        ' Ends up holding the whole command text given to _command, not only a table name: the
        ' base text, the base text plus a filter, or the caller's JFugo.
        Dim MtJTable As String   'マスターテーブル名

        '対象データのクエリー==============
        Dim reader As SQLiteDataReader = Nothing
        Dim ColName As String
        Dim iret As Integer
        ' Starts as arl, but it is only read in the counted branch, where every Mode 0 to 4 arm
        ' reassigns it first.
        Dim YG As String = Queries.SqlQueryText.arl              '層記号
        '===================================

        iret = 0
        ' Resets the caller's array to the single slot 0, so an early return leaves it with no
        ' loaded records (UBound 0).
        ReDim JOINT(0)

        ' Opening before the branch means the connection is ready for both GetRecordNumber and the
        ' reader. Every exit below pairs this with Close when AutoAccess is set.
        If AutoAccess Then
            Open()
        End If

        ' When the caller passes exactly this value as JFugo, the method counts and loads many
        ' rows. Otherwise JFugo is treated as a complete command.
        MtJTable = Queries.SqlQueryText.Βқ & yfinf   'マスターテーブル名取得

        ' The choice of path rests on a plain string comparison, so a JFugo differing even in
        ' spacing from Βқ & yfinf takes the single-record path.
        If JFugo = MtJTable Then
            ' yfinf equal to ΐ counts against ΐ with the arl, arm, arn and alo values. Any other
            ' yfinf counts against anx with aro, arp, arq and alv.
            If yfinf = Queries.SqlQueryText.ΐ Then
                'マスターの場合
                If Mode = 0 Then
                    ' Mode 0 clears YG and JFugo, so the count covers the whole table and no
                    ' filter is appended to the query afterwards.
                    YG = ""
                    JFugo = ""
                    JNO = GetRecordNumber(Queries.SqlQueryText.ΐ, "")   '柱総数
                ElseIf Mode = 1 Then
                    ' Modes 1 to 4 each pick one YG value and wrap it between Ηҗ and ΐШ. That
                    ' JFugo is passed to GetRecordNumber and later appended to the query text, so
                    ' the count and the query use the same condition.
                    YG = Queries.SqlQueryText.arl
                    JFugo = Queries.SqlQueryText.Ηҗ & YG & Queries.SqlQueryText.ΐШ
                    JNO = GetRecordNumber(Queries.SqlQueryText.ΐ, JFugo)
                ElseIf Mode = 2 Then
                    YG = Queries.SqlQueryText.arm
                    JFugo = Queries.SqlQueryText.Ηҗ & YG & Queries.SqlQueryText.ΐШ
                    JNO = GetRecordNumber(Queries.SqlQueryText.ΐ, JFugo)
                ElseIf Mode = 3 Then
                    YG = Queries.SqlQueryText.arn
                    JFugo = Queries.SqlQueryText.Ηҗ & YG & Queries.SqlQueryText.ΐШ
                    JNO = GetRecordNumber(Queries.SqlQueryText.ΐ, JFugo)
                ElseIf Mode = 4 Then
                    YG = Queries.SqlQueryText.alo
                    JFugo = Queries.SqlQueryText.Ηҗ & YG & Queries.SqlQueryText.ΐШ
                    JNO = GetRecordNumber(Queries.SqlQueryText.ΐ, JFugo)
                End If
            Else
                ' Same Mode layout as the ΐ branch, but counting with anx and the second set of YG
                ' values.
                If Mode = 0 Then
                    YG = ""
                    JFugo = ""
                    JNO = GetRecordNumber(Queries.SqlQueryText.anx, "")     '梁総数
                ElseIf Mode = 1 Then
                    YG = Queries.SqlQueryText.aro
                    JFugo = Queries.SqlQueryText.Ηҗ & YG & Queries.SqlQueryText.ΐШ
                    JNO = GetRecordNumber(Queries.SqlQueryText.anx, JFugo)
                ElseIf Mode = 2 Then
                    ' arp also appears below as the column label for CBB. Here it only supplies
                    ' the filter value.
                    YG = Queries.SqlQueryText.arp
                    JFugo = Queries.SqlQueryText.Ηҗ & YG & Queries.SqlQueryText.ΐШ
                    JNO = GetRecordNumber(Queries.SqlQueryText.anx, JFugo)
                ElseIf Mode = 3 Then
                    YG = Queries.SqlQueryText.arq
                    JFugo = Queries.SqlQueryText.Ηҗ & YG & Queries.SqlQueryText.ΐШ
                    JNO = GetRecordNumber(Queries.SqlQueryText.anx, JFugo)
                ElseIf Mode = 4 Then
                    YG = Queries.SqlQueryText.alv
                    JFugo = Queries.SqlQueryText.Ηҗ & YG & Queries.SqlQueryText.ΐШ
                    JNO = GetRecordNumber(Queries.SqlQueryText.anx, JFugo)
                End If
            End If
            ' A zero count returns 0 with JOINT still holding only slot 0. A Mode outside 0 to 4
            ' also lands here, because no branch assigned JNO and it is still 0.
            If JNO < 1 Then
                If iret <> 0 Then
                    _succeeded = False
                End If
                ' Closes before the early return so an AutoAccess open is not left behind.
                If AutoAccess Then
                    Close()
                End If
                LoadRecords = 0
                Exit Function
            End If

            '柱・小梁接合部データ領域の確保
            ReDim JOINT(JNO)
            ' Slots 1 to JNO get fresh structures, and slot 0 is left as ReDim made it, so records
            ' are read from index 1. Example: a count of 5 gives JOINT(0 To 5) with 1 to 5
            ' prepared.
            For i = 1 To JNO
                JOINT(i) = New FileFormat.GGGSTAxStructure
            Next

            ' Mode 0 left YG empty, so the whole-table text runs unchanged. Modes 1 to 4 append
            ' the JFugo used for the count. Example: Mode 2 with yfinf = ΐ runs Βқ & ΐ & Ηҗ & arm
            ' & ΐШ.
            If YG <> "" Then
                '共通の場合
                MtJTable = MtJTable & JFugo
            End If
        Else
            '処理する柱・小梁接合部データ数の設定=
            ReDim JOINT(1)       '1個の柱・小梁接合部データ
            ' Only slot 1 exists here. If a second row has any matched non-null column, writing
            ' into JOINT(2) throws, and the generic Catch turns that into 10000.
            JOINT(1) = New FileFormat.GGGSTAxStructure
            ' The caller's JFugo becomes the whole command text. Mode plays no part on this path,
            ' and yfinf only decides which yfinf-dependent columns are stored.
            MtJTable = JFugo
        End If

        ' All reader work sits in Try, so a failure becomes a status code rather than an
        ' exception. Finally closes the reader however the block ends.
        Try
            '内力データから必要な断面算定項目を読み込む
            _command.CommandText = MtJTable

            reader = _command.ExecuteReader

            ' JNO changes from a count to the slot for the next row. After the loop it is one more
            ' than the rows read, so 1 means none were read.
            JNO = 1
            ' The condition is a constant, so only the HasRows exit or an exception ends this
            ' loop.
            Do While (1)
                reader.Read()
                If reader.HasRows = False Then
                    Exit Do
                End If

                '結果の入出力
                For i = 0 To reader.FieldCount - 1
                    ' Null columns are skipped, so the matching field keeps whatever value the
                    ' fresh structure had.
                    If reader.IsDBNull(i) = False Then
                        ColName = reader.GetName(i)

                        ' Columns are matched by name, not position, so their order in the result
                        ' does not matter. Names matching no Case are ignored. If two constants
                        ' held the same text, the first Case would win.
                        Select Case ColName

                            Case Queries.SqlQueryText.νш
                                ' Bkai, Tkai and JGFugo are filled only when
                                ' yfinf equals ΐ. SRot and JointBoltMark are filled only for other
                                ' values.
                                If yfinf = Queries.SqlQueryText.ΐ Then JOINT(JNO).Bkai = reader(Queries.SqlQueryText.νш)
                            Case Queries.SqlQueryText.νщ
                                If yfinf = Queries.SqlQueryText.ΐ Then JOINT(JNO).Tkai = reader(Queries.SqlQueryText.νщ)
                            Case Queries.SqlQueryText.Έδ '符号
                                ' Each assignment converts reader's Object value into a typed
                                ' field. Option Strict Off lets these implicit conversions
                                ' compile. A value that cannot convert throws and ends the load
                                ' with 10000.
                                JOINT(JNO).Fugo = reader(Queries.SqlQueryText.Έδ)
                            Case Queries.SqlQueryText.ΗҚ '種別
                                JOINT(JNO).KIND = reader(Queries.SqlQueryText.ΗҚ)
                            Case Queries.SqlQueryText.πұ  'ST
                                JOINT(JNO).ST = reader(Queries.SqlQueryText.πұ)
                            Case Queries.SqlQueryText.πҲ 'RC断面の仮定断面種別
                                JOINT(JNO).TypeRC = reader(Queries.SqlQueryText.πҲ)
                            Case Queries.SqlQueryText.πҳ '仮定断面（外形）LBB
                                JOINT(JNO).LBB = reader(Queries.SqlQueryText.πҳ)
                            Case Queries.SqlQueryText.πҸ '仮定断面（外形）LDD
                                JOINT(JNO).LDD = reader(Queries.SqlQueryText.πҸ)
                            Case Queries.SqlQueryText.arp
                                ' The same arp constant serves as a Mode 2 filter value in the
                                ' beam branch above.
                                JOINT(JNO).CBB = reader(Queries.SqlQueryText.arp)
                            Case Queries.SqlQueryText.πҹ '仮定断面（外形）CDD
                                JOINT(JNO).CDD = reader(Queries.SqlQueryText.πҹ)
                            Case Queries.SqlQueryText.πҺ '仮定断面（外形）RBB
                                JOINT(JNO).RBB = reader(Queries.SqlQueryText.πҺ)
                            Case Queries.SqlQueryText.πһ '仮定断面（外形）RDD
                                JOINT(JNO).RDD = reader(Queries.SqlQueryText.πһ)
                            Case Queries.SqlQueryText.πӘ 'コンクリートのd
                                JOINT(JNO).LLLRC = reader(Queries.SqlQueryText.πӘ)
                            Case Queries.SqlQueryText.πә 'RC梁のd
                                JOINT(JNO).RLLRC = reader(Queries.SqlQueryText.πә)

                            '鉄骨部分==========================================================================================
                                '柱の鉄骨断面形状
                            Case Queries.SqlQueryText.πӨ '柱の記号
                                ' The LTEK, CTEK and RTEK groups each take the same fourteen
                                ' fields from their own constants. A field added to one group
                                ' needs its own constant and Case in each group that should carry
                                ' it.
                                JOINT(JNO).LTEK.FKEI = reader(Queries.SqlQueryText.πӨ)
                            Case Queries.SqlQueryText.πө  '柱種別
                                JOINT(JNO).LTEK.HKEI = reader(Queries.SqlQueryText.πө)
                            Case Queries.SqlQueryText.jml '柱鉄骨強軸方向1重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).LTEK.u1futo = reader(Queries.SqlQueryText.jml)
                            Case Queries.SqlQueryText.jmm '柱鉄骨強軸方向1重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).LTEK.u1hoso = reader(Queries.SqlQueryText.jmm)
                            Case Queries.SqlQueryText.jmn '柱鉄骨強軸方向2重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).LTEK.u2futo = reader(Queries.SqlQueryText.jmn)
                            Case Queries.SqlQueryText.jmo '柱鉄骨強軸方向2重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).LTEK.u2hoso = reader(Queries.SqlQueryText.jmo)
                            Case Queries.SqlQueryText.jmp '柱鉄骨強軸方向3重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).LTEK.u3futo = reader(Queries.SqlQueryText.jmp)
                            Case Queries.SqlQueryText.jmq '柱鉄骨強軸方向3重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).LTEK.u3hoso = reader(Queries.SqlQueryText.jmq)
                            Case Queries.SqlQueryText.jmr '柱鉄骨弱軸方向1重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).LTEK.d1futo = reader(Queries.SqlQueryText.jmr)
                            Case Queries.SqlQueryText.jms '柱鉄骨弱軸方向1重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).LTEK.d1hoso = reader(Queries.SqlQueryText.jms)
                            Case Queries.SqlQueryText.jmt '柱鉄骨弱軸方向2重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).LTEK.d2futo = reader(Queries.SqlQueryText.jmt)
                            Case Queries.SqlQueryText.ρª '柱鉄骨弱軸方向2重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).LTEK.d2hoso = reader(Queries.SqlQueryText.ρª)
                            Case Queries.SqlQueryText.jmu '柱鉄骨弱軸方向3重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).LTEK.d3futo = reader(Queries.SqlQueryText.jmu)
                            Case Queries.SqlQueryText.jmv '柱鉄骨弱軸方向3重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).LTEK.d3hoso = reader(Queries.SqlQueryText.jmv)

                                '梁の鉄骨断面形状
                            Case Queries.SqlQueryText.jmw '梁の記号
                                JOINT(JNO).CTEK.FKEI = reader(Queries.SqlQueryText.jmw)
                            Case Queries.SqlQueryText.jmx '梁種別
                                JOINT(JNO).CTEK.HKEI = reader(Queries.SqlQueryText.jmx)
                            Case Queries.SqlQueryText.jmy '梁鉄骨強軸方向1重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).CTEK.u1futo = reader(Queries.SqlQueryText.jmy)
                            Case Queries.SqlQueryText.jmz '梁鉄骨強軸方向1重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).CTEK.u1hoso = reader(Queries.SqlQueryText.jmz)
                            Case Queries.SqlQueryText.jna '梁鉄骨強軸方向2重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).CTEK.u2futo = reader(Queries.SqlQueryText.jna)
                            Case Queries.SqlQueryText.ρµ '梁鉄骨強軸方向2重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).CTEK.u2hoso = reader(Queries.SqlQueryText.ρµ)
                            Case Queries.SqlQueryText.jnb '梁鉄骨強軸方向3重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).CTEK.u3futo = reader(Queries.SqlQueryText.jnb)
                            Case Queries.SqlQueryText.jnc '梁鉄骨強軸方向3重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).CTEK.u3hoso = reader(Queries.SqlQueryText.jnc)
                            Case Queries.SqlQueryText.jnd '梁鉄骨弱軸方向1重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).CTEK.d1futo = reader(Queries.SqlQueryText.jnd)
                            Case Queries.SqlQueryText.jne '梁鉄骨弱軸方向1重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).CTEK.d1hoso = reader(Queries.SqlQueryText.jne)
                            Case Queries.SqlQueryText.ρº '梁鉄骨弱軸方向2重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).CTEK.d2futo = reader(Queries.SqlQueryText.ρº)
                            Case Queries.SqlQueryText.jnf '梁鉄骨弱軸方向2重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).CTEK.d2hoso = reader(Queries.SqlQueryText.jnf)
                            Case Queries.SqlQueryText.jng '梁鉄骨弱軸方向3重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).CTEK.d3futo = reader(Queries.SqlQueryText.jng)
                            Case Queries.SqlQueryText.jnh '梁鉄骨弱軸方向3重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).CTEK.d3hoso = reader(Queries.SqlQueryText.jnh)

                                '梁貫の鉄骨断面形状
                            Case Queries.SqlQueryText.jni '梁貫の記号
                                JOINT(JNO).RTEK.FKEI = reader(Queries.SqlQueryText.jni)
                            Case Queries.SqlQueryText.jnj '梁貫の種別
                                JOINT(JNO).RTEK.HKEI = reader(Queries.SqlQueryText.jnj)
                            Case Queries.SqlQueryText.ρΈ '梁貫鉄骨強軸方向1重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).RTEK.u1futo = reader(Queries.SqlQueryText.ρΈ)
                            Case Queries.SqlQueryText.ρΉ '梁貫鉄骨強軸方向1重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).RTEK.u1hoso = reader(Queries.SqlQueryText.ρΉ)
                            Case Queries.SqlQueryText.ρΊ '梁貫鉄骨強軸方向2重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).RTEK.u2futo = reader(Queries.SqlQueryText.ρΊ)
                            Case Queries.SqlQueryText.ρΌ '梁貫鉄骨強軸方向2重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).RTEK.u2hoso = reader(Queries.SqlQueryText.ρΌ)
                            Case Queries.SqlQueryText.ρΎ '梁貫鉄骨強軸方向3重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).RTEK.u3futo = reader(Queries.SqlQueryText.ρΎ)
                            Case Queries.SqlQueryText.ρΏ '梁貫鉄骨強軸方向3重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).RTEK.u3hoso = reader(Queries.SqlQueryText.ρΏ)
                            Case Queries.SqlQueryText.ρΐ '梁貫鉄骨弱軸方向1重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).RTEK.d1futo = reader(Queries.SqlQueryText.ρΐ)
                            Case Queries.SqlQueryText.ρΑ '梁貫鉄骨弱軸方向1重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).RTEK.d1hoso = reader(Queries.SqlQueryText.ρΑ)
                            Case Queries.SqlQueryText.ρΒ '梁貫鉄骨弱軸方向2重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).RTEK.d2futo = reader(Queries.SqlQueryText.ρΒ)
                            Case Queries.SqlQueryText.ρΓ '梁貫鉄骨弱軸方向2重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).RTEK.d2hoso = reader(Queries.SqlQueryText.ρΓ)
                            Case Queries.SqlQueryText.ρΔ '梁貫鉄骨弱軸方向3重親骨組他に伝達する拘束点の節点番号
                                JOINT(JNO).RTEK.d3futo = reader(Queries.SqlQueryText.ρΔ)
                            Case Queries.SqlQueryText.ρΕ '梁貫鉄骨弱軸方向3重親骨組より拘束を受ける拘束点の節点番号
                                JOINT(JNO).RTEK.d3hoso = reader(Queries.SqlQueryText.ρΕ)

                                '柱の鉄骨仕口部
                            Case Queries.SqlQueryText.ρΖ '柱の符号(NULL=ベースプレート、"ア"=柱頭、"ハ"=柱脚)
                                ' Because null columns are skipped, the NULL case in the note
                                ' stores nothing, and KEI keeps its prior value. LSTP, CSTP and
                                ' RSTP each take KEI, NUM, TYPS and PIT.
                                JOINT(JNO).LSTP.KEI = reader(Queries.SqlQueryText.ρΖ)
                            Case Queries.SqlQueryText.ρΗ '柱の端部番号
                                JOINT(JNO).LSTP.NUM = reader(Queries.SqlQueryText.ρΗ)
                            Case Queries.SqlQueryText.ρΘ '柱の端部種別
                                JOINT(JNO).LSTP.TYPS = reader(Queries.SqlQueryText.ρΘ)
                            Case Queries.SqlQueryText.ρΙ '柱の仕口のpitch
                                JOINT(JNO).LSTP.PIT = reader(Queries.SqlQueryText.ρΙ)

                                '梁の鉄骨仕口部
                            Case Queries.SqlQueryText.ρΚ '梁の符号(NULL=ベースプレート、"ア"=他端、"ハ"=当端)
                                JOINT(JNO).CSTP.KEI = reader(Queries.SqlQueryText.ρΚ)
                            Case Queries.SqlQueryText.ρΛ '梁の端部番号
                                JOINT(JNO).CSTP.NUM = reader(Queries.SqlQueryText.ρΛ)
                            Case Queries.SqlQueryText.ρΜ '梁の端部種別
                                JOINT(JNO).CSTP.TYPS = reader(Queries.SqlQueryText.ρΜ)
                            Case Queries.SqlQueryText.ρΞ '梁の仕口のpitch
                                JOINT(JNO).CSTP.PIT = reader(Queries.SqlQueryText.ρΞ)

                                '梁貫の鉄骨仕口部
                            Case Queries.SqlQueryText.ρΟ '梁の符号(NULL=ベースプレート、"ア"=他端、"ハ"=当端)
                                JOINT(JNO).RSTP.KEI = reader(Queries.SqlQueryText.ρΟ)
                            Case Queries.SqlQueryText.ρΠ '梁の端部番号
                                JOINT(JNO).RSTP.NUM = reader(Queries.SqlQueryText.ρΠ)
                            Case Queries.SqlQueryText.ρΡ  '梁の端部種別
                                JOINT(JNO).RSTP.TYPS = reader(Queries.SqlQueryText.ρΡ)
                            Case Queries.SqlQueryText.ρΣ '梁の仕口のpitch
                                JOINT(JNO).RSTP.PIT = reader(Queries.SqlQueryText.ρΣ)

                            Case Queries.SqlQueryText.imh
                                ' HARD and HARK are copied with no yfinf condition, like most
                                ' Cases here.
                                JOINT(JNO).HARD = reader(Queries.SqlQueryText.imh)
                            Case Queries.SqlQueryText.imi
                                JOINT(JNO).HARK = reader(Queries.SqlQueryText.imi)

                            Case Queries.SqlQueryText.ρΤ  '拘束数
                                ' STPS, SCUTOFF, ECUTOFF and TypeS sit directly on the record, not
                                ' in a sub-structure.
                                JOINT(JNO).STPS = reader(Queries.SqlQueryText.ρΤ)
                            Case Queries.SqlQueryText.ρΥ '始端集中バネ定数
                                JOINT(JNO).SCUTOFF = reader(Queries.SqlQueryText.ρΥ)
                            Case Queries.SqlQueryText.ρΦ  '終端集中バネ定数
                                JOINT(JNO).ECUTOFF = reader(Queries.SqlQueryText.ρΦ)
                            Case Queries.SqlQueryText.ρΧ '仮定断面構造種別
                                JOINT(JNO).TypeS = reader(Queries.SqlQueryText.ρΧ)
                            Case Queries.SqlQueryText.ρΨ 'Ｈ型断面の名称
                                ' LShape, CShape and RShape each take the same seven fields, KEI,
                                ' HH, BB, TW, TF, RR and MM, from separate constants.
                                JOINT(JNO).LShape.KEI = reader(Queries.SqlQueryText.ρΨ)
                            Case Queries.SqlQueryText.ρΩ '仮定断面（外形）HH
                                JOINT(JNO).LShape.HH = reader(Queries.SqlQueryText.ρΩ)
                            Case Queries.SqlQueryText.ρΪ '仮定断面（外形）BB
                                JOINT(JNO).LShape.BB = reader(Queries.SqlQueryText.ρΪ)
                            Case Queries.SqlQueryText.ρΫ  '仮定断面（外形）TW
                                JOINT(JNO).LShape.TW = reader(Queries.SqlQueryText.ρΫ)
                            Case Queries.SqlQueryText.ρά '仮定断面（外形）TF
                                JOINT(JNO).LShape.TF = reader(Queries.SqlQueryText.ρά)
                            Case Queries.SqlQueryText.ρέ '仮定断面（外形）r
                                JOINT(JNO).LShape.RR = reader(Queries.SqlQueryText.ρέ)
                            Case Queries.SqlQueryText.ρή 'S項目用断面性能表モデル化パターン記号
                                JOINT(JNO).LShape.MM = reader(Queries.SqlQueryText.ρή)
                            Case Queries.SqlQueryText.ρί
                                JOINT(JNO).CShape.KEI = reader(Queries.SqlQueryText.ρί)
                            Case Queries.SqlQueryText.ρΰ
                                JOINT(JNO).CShape.HH = reader(Queries.SqlQueryText.ρΰ)
                            Case Queries.SqlQueryText.ρα
                                JOINT(JNO).CShape.BB = reader(Queries.SqlQueryText.ρα)
                            Case Queries.SqlQueryText.ρβ
                                JOINT(JNO).CShape.TW = reader(Queries.SqlQueryText.ρβ)
                            Case Queries.SqlQueryText.ργ
                                JOINT(JNO).CShape.TF = reader(Queries.SqlQueryText.ργ)
                            Case Queries.SqlQueryText.ρδ
                                JOINT(JNO).CShape.RR = reader(Queries.SqlQueryText.ρδ)
                            Case Queries.SqlQueryText.ρε
                                JOINT(JNO).CShape.MM = reader(Queries.SqlQueryText.ρε)
                            Case Queries.SqlQueryText.ρζ
                                JOINT(JNO).RShape.KEI = reader(Queries.SqlQueryText.ρζ)
                            Case Queries.SqlQueryText.ρη
                                JOINT(JNO).RShape.HH = reader(Queries.SqlQueryText.ρη)
                            Case Queries.SqlQueryText.ρθ
                                JOINT(JNO).RShape.BB = reader(Queries.SqlQueryText.ρθ)
                            Case Queries.SqlQueryText.ρι
                                JOINT(JNO).RShape.TW = reader(Queries.SqlQueryText.ρι)
                            Case Queries.SqlQueryText.ρκ
                                JOINT(JNO).RShape.TF = reader(Queries.SqlQueryText.ρκ)
                            Case Queries.SqlQueryText.ρλ
                                JOINT(JNO).RShape.RR = reader(Queries.SqlQueryText.ρλ)
                            Case Queries.SqlQueryText.ρμ
                                JOINT(JNO).RShape.MM = reader(Queries.SqlQueryText.ρμ)

                            Case Queries.SqlQueryText.ρν  '柱の有効座屈長（強軸まわり）
                                ' LLLS and RLLS are stored directly on the record, apart from the
                                ' LTEK group.
                                JOINT(JNO).LLLS = reader(Queries.SqlQueryText.ρν)
                            Case Queries.SqlQueryText.ρξ '柱の有効座屈長（弱軸まわり）
                                JOINT(JNO).RLLS = reader(Queries.SqlQueryText.ρξ)

                                '柱のアンカーボルト群
                            Case Queries.SqlQueryText.ρο
                                ' LKbr, CKbr and RKbr each take only e1 and e2 from this query.
                                JOINT(JNO).LKbr.e1 = reader(Queries.SqlQueryText.ρο)
                            Case Queries.SqlQueryText.ρπ
                                JOINT(JNO).LKbr.e2 = reader(Queries.SqlQueryText.ρπ)

                                '梁のアンカーボルト群
                            Case Queries.SqlQueryText.ρρ
                                JOINT(JNO).CKbr.e1 = reader(Queries.SqlQueryText.ρρ)
                            Case Queries.SqlQueryText.ρς
                                JOINT(JNO).CKbr.e2 = reader(Queries.SqlQueryText.ρς)

                                '梁貫のアンカーボルト群
                            Case Queries.SqlQueryText.ρσ
                                JOINT(JNO).RKbr.e1 = reader(Queries.SqlQueryText.ρσ)
                            Case Queries.SqlQueryText.ρτ
                                JOINT(JNO).RKbr.e2 = reader(Queries.SqlQueryText.ρτ)

                            Case Queries.SqlQueryText.ΣЌ
                                ' ActiveFlag is copied as read. Nothing in this method filters
                                ' rows by it.
                                JOINT(JNO).ActiveFlag = reader(Queries.SqlQueryText.ΣЌ)
                            Case Queries.SqlQueryText.ρυ
                                ' SRot is only stored for yfinf other than ΐ, the opposite of the
                                ' rule for Bkai and Tkai.
                                If yfinf <> Queries.SqlQueryText.ΐ Then
                                    'デフォルトの柱脚ルール角度
                                    JOINT(JNO).SRot = reader(Queries.SqlQueryText.ρυ)
                                End If
                            Case Queries.SqlQueryText.ίћ
                                If yfinf = Queries.SqlQueryText.ΐ Then
                                    ' JGFugo also needs the ColGirJointSTA development flag. With
                                    ' the flag off, the column is passed over and the field keeps
                                    ' its prior value.
                                    If BasicTool.DevelopmentFlag.ColGirJointSTA = True Then
                                        JOINT(JNO).JGFugo = reader(Queries.SqlQueryText.ίћ)
                                    End If
                                End If

                            Case Queries.SqlQueryText.ρφ  '梁貫条件強調用文字列
                                If yfinf <> Queries.SqlQueryText.ΐ Then
                                    ' JointBoltMark is stored only when yfinf differs from ΐ and
                                    ' the BeamConSpecSTA flag is on.
                                    If BasicTool.DevelopmentFlag.BeamConSpecSTA = True Then
                                        JOINT(JNO).JointBoltMark = reader(Queries.SqlQueryText.ρφ)
                                    End If
                                End If

                        End Select
                    End If
                Next

                ' Advancing after every row, even one whose columns were all null, keeps the k-th
                ' row in slot k.
                JNO = JNO + 1
            Loop

            '2023.05.12 他処理でのエラー防止
            If JNO < 2 Then
                ' No rows read gives 10000. The counted path already returned 0 for an empty
                ' count, so this covers a query that finds nothing after a nonzero count, and an
                ' empty single-record query.
                iret = 10000
            End If
            ' Closes on the normal path. Finally checks again, so the reader is also closed after
            ' an exception.
            reader.Close()
        Catch ex As SQLiteException
            ' The SQLite error code becomes the return value. _lastErrorMessage is not updated on
            ' this path.
            iret = ex.ErrorCode
        Catch ex As Exception
            ' Non-SQLite failures, such as a failed conversion or an index past the end of JOINT,
            ' keep their message and return 10000.
            _lastErrorMessage = ex.Message
            iret = 10000
        Finally
            ' reader is still Nothing if ExecuteReader threw, hence the Nothing check before
            ' closing.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then
                reader.Close()
            End If
        End Try

        If iret <> 0 Then
            ' This method only ever clears _succeeded and never sets it True, so one failure here
            ' leaves it False.
            _succeeded = False
        End If

        ' Runs after the status is settled and on both success and failure, matching the Open at
        ' the start.
        If AutoAccess Then
            Close()
        End If

        ' Rows copied before a failure stay in JOINT, so a nonzero result can come with partly
        ' filled slots.
        LoadRecords = iret
    End Function


End Class
