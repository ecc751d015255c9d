' Reads one stored row for a given table ID from the SQLite database and copies its non-null
' columns into the caller's pstData record, matching each column by its name. The SQL is built
' from fragments returned by Queries.SqlQueryText plus the ID, with bTmp choosing between two
' select lists. It runs on the class-level _command, which the DB partial class shares. The
' Integer result is a status code: 0 on success, 10000 when no row comes back or a non-SQLite
' exception occurs, and the SQLite error code when the database reports an error. Any reader that
' was opened is closed before the method returns.
Option Strict Off
Option Explicit On
Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB
    '''<summary>作成済詳細壁リスト情報読込</summary>
    Private Function ReadStructureValues(ByVal SyukTblID As Integer, ByRef pstData As FileFormat.ScadMListWxStructure, Optional ByVal bTmp As Boolean = False) As Integer

        ' Status code for the caller. It stays 0 unless no row is found or an exception is caught,
        ' so 0 means a row was read and mapped.
        Dim lngReturn As Integer = 0
        Dim strSelect As String = ""
        Dim strFrom As String = ""
        ' Full statement text: the fsf prefix, then the chosen select list, then the from part
        ' that carries the ID.
        Dim sql As String = ""
        Dim myDataReader As SQLiteDataReader = Nothing
        ' Set only after a row has been processed. It decides between success and the 10000
        ' no-data code once the reader is closed.
        Dim blnDataFound As Boolean = False

        ''定義の設定 DB
        If bTmp Then
            ' Only the select list differs between the two modes. The from part, the prefix and
            ' the column-to-field mapping below are shared, so a column from either select list is
            ' read only if it appears as a Case name.
            strSelect = Queries.SqlQueryText.efk()
        Else
            strSelect = Queries.SqlQueryText.efl()
        End If

        ' The Integer is appended as its decimal text, so with SyukTblID = 5 this fragment ends in
        ' "5". The statement therefore targets exactly the ID the caller passes.
        strFrom = Queries.SqlQueryText.fse() & SyukTblID

        ''SQL実行
        sql = Queries.SqlQueryText.fsf() & strSelect & strFrom

        ' Everything from setting the command text to closing the reader sits inside the Try.
        ' Database and conversion errors become status codes rather than propagating to the
        ' caller.
        Try
            ''ヘッダー読込用コマンド
            _command.CommandText = sql

            ''ヘッダーデータ取得
            myDataReader = _command.ExecuteReader
            ' The Boolean from Read is discarded and HasRows is checked instead. When the query
            ' yields rows, the reader now sits on the first one, and any further rows are ignored.
            myDataReader.Read()
            ' An empty result skips the whole mapping, leaving pstData exactly as the caller
            ' passed it.
            If myDataReader.HasRows Then

                ' Columns are visited in result order, but each is routed by its name. Reordering
                ' the select list therefore does not change which field receives which value.
                For i = 0 To myDataReader.FieldCount - 1

                    ' A NULL column is skipped, so the matching pstData field keeps whatever value
                    ' it held before the call. Any defaults must already be in place when pstData
                    ' is passed in.
                    If Not myDataReader.IsDBNull(i) Then
                        ''戻り値チェック
                        Dim colNm As String = myDataReader.GetName(i)
                        ' The column name is compared against each Case name in turn. A name that
                        ' matches no Case is ignored silently, and only the first matching Case
                        ' runs.
                        Select Case colNm
                            ' Each Case reads its value by the same name it matched. When a column
                            ' name changes, the Case expression and the indexer argument have to
                            ' change together or the lookup will not line up.
                            Case Queries.SqlQueryText.fsg()
                                ' The table ID goes through CInt. A value that cannot convert
                                ' throws into the general Catch, which returns 10000 while the
                                ' fields already written stay set.
                                pstData.TblID = CInt(myDataReader(Queries.SqlQueryText.fsg()))
                            Case Queries.SqlQueryText.kaj()

                                ' The remaining columns go through CDbl, so integer or real
                                ' storage both end up as a Double. Non-numeric text throws and
                                ' takes the same path as a CInt failure, leaving pstData partly
                                ' filled.
                                pstData.SCC.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.kaj()))
                            Case Queries.SqlQueryText.ºш()

                                pstData.SPP.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.ºш()))
                            Case Queries.SqlQueryText.ºщ()

                                pstData.SGG.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.ºщ()))
                            Case Queries.SqlQueryText.ºъ()

                                pstData.SCG.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.ºъ()))
                            Case Queries.SqlQueryText.ºы()

                                pstData.SBB.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.ºы()))
                            Case Queries.SqlQueryText.ºь()

                                pstData.SCB.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.ºь()))
                            Case Queries.SqlQueryText.ºэ()

                                ' SCJ receives Wsun1 through Wsun18 in the order of these Cases.
                                ' The single-field groups above each take only Wsun1.
                                pstData.SCJ.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.ºэ()))
                            Case Queries.SqlQueryText.ºю()

                                pstData.SCJ.Wsun2 = CDbl(myDataReader(Queries.SqlQueryText.ºю()))
                            Case Queries.SqlQueryText.ºя()

                                pstData.SCJ.Wsun3 = CDbl(myDataReader(Queries.SqlQueryText.ºя()))
                            Case Queries.SqlQueryText.ºё()

                                pstData.SCJ.Wsun4 = CDbl(myDataReader(Queries.SqlQueryText.ºё()))
                            Case Queries.SqlQueryText.ºђ()

                                pstData.SCJ.Wsun5 = CDbl(myDataReader(Queries.SqlQueryText.ºђ()))
                            Case Queries.SqlQueryText.ºѓ()

                                pstData.SCJ.Wsun6 = CDbl(myDataReader(Queries.SqlQueryText.ºѓ()))
                            Case Queries.SqlQueryText.ºє()

                                pstData.SCJ.Wsun7 = CDbl(myDataReader(Queries.SqlQueryText.ºє()))
                            Case Queries.SqlQueryText.ºѕ()

                                pstData.SCJ.Wsun8 = CDbl(myDataReader(Queries.SqlQueryText.ºѕ()))
                            Case Queries.SqlQueryText.ºі()

                                pstData.SCJ.Wsun9 = CDbl(myDataReader(Queries.SqlQueryText.ºі()))
                            Case Queries.SqlQueryText.ºї()

                                pstData.SCJ.Wsun10 = CDbl(myDataReader(Queries.SqlQueryText.ºї()))
                            Case Queries.SqlQueryText.ºј()

                                pstData.SCJ.Wsun11 = CDbl(myDataReader(Queries.SqlQueryText.ºј()))
                            Case Queries.SqlQueryText.ºљ()

                                pstData.SCJ.Wsun12 = CDbl(myDataReader(Queries.SqlQueryText.ºљ()))
                            Case Queries.SqlQueryText.ºњ()

                                pstData.SCJ.Wsun13 = CDbl(myDataReader(Queries.SqlQueryText.ºњ()))
                            Case Queries.SqlQueryText.ºћ()

                                pstData.SCJ.Wsun14 = CDbl(myDataReader(Queries.SqlQueryText.ºћ()))
                            Case Queries.SqlQueryText.ºќ()

                                pstData.SCJ.Wsun15 = CDbl(myDataReader(Queries.SqlQueryText.ºќ()))
                            Case Queries.SqlQueryText.ºў()

                                pstData.SCJ.Wsun16 = CDbl(myDataReader(Queries.SqlQueryText.ºў()))
                            Case Queries.SqlQueryText.ºџ()

                                pstData.SCJ.Wsun17 = CDbl(myDataReader(Queries.SqlQueryText.ºџ()))
                            Case Queries.SqlQueryText.ºҐ()

                                pstData.SCJ.Wsun18 = CDbl(myDataReader(Queries.SqlQueryText.ºҐ()))
                            Case Queries.SqlQueryText.ºґ()

                                ' SGJ receives Wsun1 through Wsun9. Its numbering restarts at 1
                                ' rather than continuing from SCJ.
                                pstData.SGJ.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.ºґ()))
                            Case Queries.SqlQueryText.ºҒ()

                                pstData.SGJ.Wsun2 = CDbl(myDataReader(Queries.SqlQueryText.ºҒ()))
                            Case Queries.SqlQueryText.ºғ()

                                pstData.SGJ.Wsun3 = CDbl(myDataReader(Queries.SqlQueryText.ºғ()))
                            Case Queries.SqlQueryText.ºҖ()

                                pstData.SGJ.Wsun4 = CDbl(myDataReader(Queries.SqlQueryText.ºҖ()))
                            Case Queries.SqlQueryText.ºҗ()

                                pstData.SGJ.Wsun5 = CDbl(myDataReader(Queries.SqlQueryText.ºҗ()))
                            Case Queries.SqlQueryText.ºҚ()

                                pstData.SGJ.Wsun6 = CDbl(myDataReader(Queries.SqlQueryText.ºҚ()))
                            Case Queries.SqlQueryText.ºқ()

                                pstData.SGJ.Wsun7 = CDbl(myDataReader(Queries.SqlQueryText.ºқ()))
                            Case Queries.SqlQueryText.ºҜ()

                                pstData.SGJ.Wsun8 = CDbl(myDataReader(Queries.SqlQueryText.ºҜ()))
                            Case Queries.SqlQueryText.ºҝ()

                                pstData.SGJ.Wsun9 = CDbl(myDataReader(Queries.SqlQueryText.ºҝ()))
                            Case Queries.SqlQueryText.ºҢ()
                                ' SLAB receives Wsun1 through Wsun8.
                                pstData.SLAB.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.ºҢ()))
                            Case Queries.SqlQueryText.ºң()

                                pstData.SLAB.Wsun2 = CDbl(myDataReader(Queries.SqlQueryText.ºң()))
                            Case Queries.SqlQueryText.ºҮ()

                                pstData.SLAB.Wsun3 = CDbl(myDataReader(Queries.SqlQueryText.ºҮ()))
                            Case Queries.SqlQueryText.ºү()

                                pstData.SLAB.Wsun4 = CDbl(myDataReader(Queries.SqlQueryText.ºү()))
                            Case Queries.SqlQueryText.ºҰ()

                                pstData.SLAB.Wsun5 = CDbl(myDataReader(Queries.SqlQueryText.ºҰ()))
                            Case Queries.SqlQueryText.ºұ()

                                pstData.SLAB.Wsun6 = CDbl(myDataReader(Queries.SqlQueryText.ºұ()))
                            Case Queries.SqlQueryText.ºҲ()

                                pstData.SLAB.Wsun7 = CDbl(myDataReader(Queries.SqlQueryText.ºҲ()))
                            Case Queries.SqlQueryText.ºҳ()

                                pstData.SLAB.Wsun8 = CDbl(myDataReader(Queries.SqlQueryText.ºҳ()))
                            Case Queries.SqlQueryText.ºҸ()

                                ' WALL receives Wsun1 through Wsun10. The last two Cases use the
                                ' fyv and fyw names rather than the names used for the first
                                ' eight.
                                pstData.WALL.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.ºҸ()))
                            Case Queries.SqlQueryText.ºҹ()

                                pstData.WALL.Wsun2 = CDbl(myDataReader(Queries.SqlQueryText.ºҹ()))
                            Case Queries.SqlQueryText.ºҺ()

                                pstData.WALL.Wsun3 = CDbl(myDataReader(Queries.SqlQueryText.ºҺ()))
                            Case Queries.SqlQueryText.ºһ()

                                pstData.WALL.Wsun4 = CDbl(myDataReader(Queries.SqlQueryText.ºһ()))
                            Case Queries.SqlQueryText.ºӘ()

                                pstData.WALL.Wsun5 = CDbl(myDataReader(Queries.SqlQueryText.ºӘ()))
                            Case Queries.SqlQueryText.ºә()

                                pstData.WALL.Wsun6 = CDbl(myDataReader(Queries.SqlQueryText.ºә()))
                            Case Queries.SqlQueryText.ºӨ()

                                pstData.WALL.Wsun7 = CDbl(myDataReader(Queries.SqlQueryText.ºӨ()))
                            Case Queries.SqlQueryText.ºө()

                                pstData.WALL.Wsun8 = CDbl(myDataReader(Queries.SqlQueryText.ºө()))
                            Case Queries.SqlQueryText.fyv()

                                pstData.WALL.Wsun9 = CDbl(myDataReader(Queries.SqlQueryText.fyv()))
                            Case Queries.SqlQueryText.fyw()

                                pstData.WALL.Wsun10 = CDbl(myDataReader(Queries.SqlQueryText.fyw()))
                            Case Queries.SqlQueryText.fyx()

                                ' KUI receives Wsun1 through Wsun8.
                                pstData.KUI.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.fyx()))
                            Case Queries.SqlQueryText.fyy()

                                pstData.KUI.Wsun2 = CDbl(myDataReader(Queries.SqlQueryText.fyy()))
                            Case Queries.SqlQueryText.fyz()

                                pstData.KUI.Wsun3 = CDbl(myDataReader(Queries.SqlQueryText.fyz()))
                            Case Queries.SqlQueryText.fza()

                                pstData.KUI.Wsun4 = CDbl(myDataReader(Queries.SqlQueryText.fza()))
                            Case Queries.SqlQueryText.fzb()

                                pstData.KUI.Wsun5 = CDbl(myDataReader(Queries.SqlQueryText.fzb()))
                            Case Queries.SqlQueryText.fzc()

                                pstData.KUI.Wsun6 = CDbl(myDataReader(Queries.SqlQueryText.fzc()))
                            Case Queries.SqlQueryText.fzd()

                                pstData.KUI.Wsun7 = CDbl(myDataReader(Queries.SqlQueryText.fzd()))
                            Case Queries.SqlQueryText.fze()

                                pstData.KUI.Wsun8 = CDbl(myDataReader(Queries.SqlQueryText.fze()))
                            Case Queries.SqlQueryText.fzf()

                                ' BWW receives Wsun1 through Wsun10.
                                pstData.BWW.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.fzf()))
                            Case Queries.SqlQueryText.fzg()

                                pstData.BWW.Wsun2 = CDbl(myDataReader(Queries.SqlQueryText.fzg()))
                            Case Queries.SqlQueryText.fzh()

                                pstData.BWW.Wsun3 = CDbl(myDataReader(Queries.SqlQueryText.fzh()))
                            Case Queries.SqlQueryText.fzi()

                                pstData.BWW.Wsun4 = CDbl(myDataReader(Queries.SqlQueryText.fzi()))
                            Case Queries.SqlQueryText.fzj()

                                pstData.BWW.Wsun5 = CDbl(myDataReader(Queries.SqlQueryText.fzj()))
                            Case Queries.SqlQueryText.fzk()

                                pstData.BWW.Wsun6 = CDbl(myDataReader(Queries.SqlQueryText.fzk()))
                            Case Queries.SqlQueryText.fzl()

                                pstData.BWW.Wsun7 = CDbl(myDataReader(Queries.SqlQueryText.fzl()))
                            Case Queries.SqlQueryText.fzm()

                                pstData.BWW.Wsun8 = CDbl(myDataReader(Queries.SqlQueryText.fzm()))
                            Case Queries.SqlQueryText.fzn()

                                pstData.BWW.Wsun9 = CDbl(myDataReader(Queries.SqlQueryText.fzn()))
                            Case Queries.SqlQueryText.fzo()

                                pstData.BWW.Wsun10 = CDbl(myDataReader(Queries.SqlQueryText.fzo()))
                            Case Queries.SqlQueryText.fzp()

                                ' KUIS receives Wsun1 through Wsun7.
                                pstData.KUIS.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.fzp()))
                            Case Queries.SqlQueryText.fzq()

                                pstData.KUIS.Wsun2 = CDbl(myDataReader(Queries.SqlQueryText.fzq()))
                            Case Queries.SqlQueryText.fzr()

                                pstData.KUIS.Wsun3 = CDbl(myDataReader(Queries.SqlQueryText.fzr()))
                            Case Queries.SqlQueryText.fzs()

                                pstData.KUIS.Wsun4 = CDbl(myDataReader(Queries.SqlQueryText.fzs()))
                            Case Queries.SqlQueryText.fzt()

                                pstData.KUIS.Wsun5 = CDbl(myDataReader(Queries.SqlQueryText.fzt()))
                            Case Queries.SqlQueryText.fzu()

                                pstData.KUIS.Wsun6 = CDbl(myDataReader(Queries.SqlQueryText.fzu()))
                            Case Queries.SqlQueryText.fzv()

                                pstData.KUIS.Wsun7 = CDbl(myDataReader(Queries.SqlQueryText.fzv()))
                            Case Queries.SqlQueryText.fzw()

                                ' SBBSG receives Wsun1 through Wsun6.
                                pstData.SBBSG.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.fzw()))
                            Case Queries.SqlQueryText.fzx()

                                pstData.SBBSG.Wsun2 = CDbl(myDataReader(Queries.SqlQueryText.fzx()))
                            Case Queries.SqlQueryText.fzy()

                                pstData.SBBSG.Wsun3 = CDbl(myDataReader(Queries.SqlQueryText.fzy()))
                            Case Queries.SqlQueryText.fzz()

                                pstData.SBBSG.Wsun4 = CDbl(myDataReader(Queries.SqlQueryText.fzz()))
                            Case Queries.SqlQueryText.gaa()

                                pstData.SBBSG.Wsun5 = CDbl(myDataReader(Queries.SqlQueryText.gaa()))
                            Case Queries.SqlQueryText.gab()

                                pstData.SBBSG.Wsun6 = CDbl(myDataReader(Queries.SqlQueryText.gab()))
                            Case Queries.SqlQueryText.gac()

                                ' SCBSG receives Wsun1 through Wsun6, the last group the mapping
                                ' fills. A column added to a select list also needs a Case here to
                                ' be read.
                                pstData.SCBSG.Wsun1 = CDbl(myDataReader(Queries.SqlQueryText.gac()))
                            Case Queries.SqlQueryText.gad()

                                pstData.SCBSG.Wsun2 = CDbl(myDataReader(Queries.SqlQueryText.gad()))
                            Case Queries.SqlQueryText.gae()

                                pstData.SCBSG.Wsun3 = CDbl(myDataReader(Queries.SqlQueryText.gae()))
                            Case Queries.SqlQueryText.gaf()

                                pstData.SCBSG.Wsun4 = CDbl(myDataReader(Queries.SqlQueryText.gaf()))
                            Case Queries.SqlQueryText.gag()

                                pstData.SCBSG.Wsun5 = CDbl(myDataReader(Queries.SqlQueryText.gag()))
                            Case Queries.SqlQueryText.gah()

                                pstData.SCBSG.Wsun6 = CDbl(myDataReader(Queries.SqlQueryText.gah()))
                        End Select
                    End If
                Next

                ''ヘッダー情報有の場合
                blnDataFound = True
            End If
            ''リーダーを閉じる
            myDataReader.Close()

            ''データなしの場合
            If blnDataFound = False Then
                ' Reached when the statement ran but returned no row. The same 10000 is used by
                ' the general Catch, but only that path records _lastErrorMessage, which is how
                ' the two cases differ.
                lngReturn = 10000
            End If
            ''エラー処理
        Catch oExcept As SQLiteException
            ' This Catch must stay above the general one, since a Catch for Exception placed first
            ' would take SQLiteException too. The SQLite code is returned unchanged, and
            ' _lastErrorMessage is left as it was.
            lngReturn = oExcept.ErrorCode
        Catch ex As Exception

            ' The message is kept in the shared _lastErrorMessage field so the cause can be read
            ' after 10000 is returned.
            _lastErrorMessage = ex.Message
            lngReturn = 10000
        Finally
            ' Needed when an exception leaves the reader open after ExecuteReader. On the normal
            ' path it was already closed above, and if ExecuteReader itself failed the reader is
            ' still Nothing, so nothing happens.
            If myDataReader IsNot Nothing AndAlso Not myDataReader.IsClosed Then myDataReader.Close()
        End Try

        ' A nonzero code does not mean pstData is untouched, because a conversion failure partway
        ' through the columns leaves the fields mapped before it already set.
        Return lngReturn
    End Function
End Class
