Partial Public Class DB

#Region "変数の定義"
#End Region

#Region "データ追加系メソッド"

    ''' <summary>
    ''' 図面検索条件のSQL実行
    ''' </summary>
    ''' <param name="autoId"></param>
    ''' <param name="records"></param>
    ''' <param name="useMainTable"></param>
    ''' <returns></returns>
    Private Function InsertRecords(ByVal autoId As Integer, ByVal records() As FileFormat.ScadDwJyokenxStructure, ByVal useMainTable As Boolean) As Integer

        ' Returns 0 when every row is written or when there is nothing to write. Otherwise it
        ' returns the SQLite error code of the first failing row, or 10000 for any other
        ' exception. Every row gets the same autoId. Each insert binds 155 values: autoId, the
        ' drawing kind and Param001 to Param153. A UBound 3 array therefore runs three statements
        ' of 155 bound values each.
        Dim result As Integer
        ' status starts at 0, so nothing is written and 0 is returned in three cases: records is
        ' Nothing, its only element is index 0, or it is empty. An empty array has UBound -1,
        ' passes the UBound check and then skips the loop.
        Dim status As Integer = 0
        ' Both branches of the If below assign tableName, so its empty starting value never
        ' reaches the statement. The name is joined into the SQL text rather than bound as a
        ' parameter, because SQLite accepts parameters only for values and not for table or column
        ' names. In both cases the name comes from a Queries.SqlQueryText method and never from
        ' the records, and it is the only part of the statement that depends on a runtime choice.
        Dim tableName As String = ""
        ' sql is joined from 314 fragments: InsertInto, the table name, ColumnListOpen,
        ' CommonColumns, the kind column, 153 parameter columns, ValuesOpen, CommonValues, the
        ' kind value and 153 parameter values. The early returns below run before any of this and
        ' before _command is used. A call with Nothing or with only index 0 therefore leaves the
        ' command's text and parameters exactly as an earlier call left them.
        Dim sql As String = ""

        'データがなければ抜ける
        If records Is Nothing Then Return status

        'データがなければ抜ける
        If UBound(records) = 0 Then Return status

        'テーブル名を設定
        If useMainTable Then
            ' True selects the main table. Both tables receive the identical column list built
            ' below, so they must keep the same columns.
            tableName = Queries.SqlQueryText.JyokenTableName()
        Else
            ' False selects the working-copy table; the table name is the only part of the
            ' statement that differs.
            tableName = Queries.SqlQueryText.JyokenDdTableName()
        End If

        'SQL文いれる
        sql = Queries.SqlQueryText.InsertInto() & tableName & Queries.SqlQueryText.ColumnListOpen()
        ' The statement text is built once and reused for every row; only the bound values change
        ' between rows. CommonColumns pairs by position with CommonValues at 203.
        sql = sql & Queries.SqlQueryText.CommonColumns()

        'この図面の特定値
        sql = sql & Queries.SqlQueryText.JyokenZumenKindColumn()
        ' The column fragments here and the value fragments from 207 pair up by position. Adding,
        ' removing or reordering a column needs the same change in the values list and a matching
        ' parameter in the loop. The drawing part is the kind plus 153 parameters, 154 columns in
        ' all.
        sql = sql & Queries.SqlQueryText.JyokenParam001Column()
        ' This function adds no separator between fragments, so whatever punctuation divides one
        ' column name from the next must be inside the fragment texts themselves. Each fragment is
        ' a method call, so the real column names are held in Queries.SqlQueryText. If a table
        ' column is renamed there, this function uses the new text without any change of its own.
        sql = sql & Queries.SqlQueryText.JyokenParam002Column()
        sql = sql & Queries.SqlQueryText.JyokenParam003Column()
        sql = sql & Queries.SqlQueryText.JyokenParam004Column()
        sql = sql & Queries.SqlQueryText.JyokenParam005Column()
        sql = sql & Queries.SqlQueryText.JyokenParam006Column()
        sql = sql & Queries.SqlQueryText.JyokenParam007Column()
        sql = sql & Queries.SqlQueryText.JyokenParam008Column()
        sql = sql & Queries.SqlQueryText.JyokenParam009Column()
        sql = sql & Queries.SqlQueryText.JyokenParam010Column()
        sql = sql & Queries.SqlQueryText.JyokenParam011Column()
        sql = sql & Queries.SqlQueryText.JyokenParam012Column()
        sql = sql & Queries.SqlQueryText.JyokenParam013Column()
        sql = sql & Queries.SqlQueryText.JyokenParam014Column()
        sql = sql & Queries.SqlQueryText.JyokenParam015Column()
        sql = sql & Queries.SqlQueryText.JyokenParam016Column()
        sql = sql & Queries.SqlQueryText.JyokenParam017Column()
        sql = sql & Queries.SqlQueryText.JyokenParam018Column()
        sql = sql & Queries.SqlQueryText.JyokenParam019Column()
        sql = sql & Queries.SqlQueryText.JyokenParam020Column()
        sql = sql & Queries.SqlQueryText.JyokenParam021Column()
        sql = sql & Queries.SqlQueryText.JyokenParam022Column()
        sql = sql & Queries.SqlQueryText.JyokenParam023Column()
        sql = sql & Queries.SqlQueryText.JyokenParam024Column()
        sql = sql & Queries.SqlQueryText.JyokenParam025Column()
        sql = sql & Queries.SqlQueryText.JyokenParam026Column()
        sql = sql & Queries.SqlQueryText.JyokenParam027Column()
        sql = sql & Queries.SqlQueryText.JyokenParam028Column()
        sql = sql & Queries.SqlQueryText.JyokenParam029Column()
        sql = sql & Queries.SqlQueryText.JyokenParam030Column()
        sql = sql & Queries.SqlQueryText.JyokenParam031Column()
        sql = sql & Queries.SqlQueryText.JyokenParam032Column()
        sql = sql & Queries.SqlQueryText.JyokenParam033Column()
        sql = sql & Queries.SqlQueryText.JyokenParam034Column()
        sql = sql & Queries.SqlQueryText.JyokenParam035Column()
        sql = sql & Queries.SqlQueryText.JyokenParam036Column()
        sql = sql & Queries.SqlQueryText.JyokenParam037Column()
        sql = sql & Queries.SqlQueryText.JyokenParam038Column()
        sql = sql & Queries.SqlQueryText.JyokenParam039Column()
        sql = sql & Queries.SqlQueryText.JyokenParam040Column()
        ' The column list and the VALUES list must have the same number of entries. For example,
        ' if one Column line here were removed while its Value line stayed, the drawing part would
        ' name 153 columns but carry 154 placeholders. SQLite rejects such an INSERT when the
        ' command first runs, the SQLiteException is caught and its code is returned. Because
        ' every row uses the same text, not even records(1) would be written.
        sql = sql & Queries.SqlQueryText.JyokenParam041Column()
        sql = sql & Queries.SqlQueryText.JyokenParam042Column()
        sql = sql & Queries.SqlQueryText.JyokenParam043Column()
        sql = sql & Queries.SqlQueryText.JyokenParam044Column()
        sql = sql & Queries.SqlQueryText.JyokenParam045Column()
        sql = sql & Queries.SqlQueryText.JyokenParam046Column()
        sql = sql & Queries.SqlQueryText.JyokenParam047Column()
        sql = sql & Queries.SqlQueryText.JyokenParam048Column()
        sql = sql & Queries.SqlQueryText.JyokenParam049Column()
        sql = sql & Queries.SqlQueryText.JyokenParam050Column()
        sql = sql & Queries.SqlQueryText.JyokenParam051Column()
        sql = sql & Queries.SqlQueryText.JyokenParam052Column()
        sql = sql & Queries.SqlQueryText.JyokenParam053Column()
        sql = sql & Queries.SqlQueryText.JyokenParam054Column()
        sql = sql & Queries.SqlQueryText.JyokenParam055Column()
        sql = sql & Queries.SqlQueryText.JyokenParam056Column()
        sql = sql & Queries.SqlQueryText.JyokenParam057Column()
        sql = sql & Queries.SqlQueryText.JyokenParam058Column()
        sql = sql & Queries.SqlQueryText.JyokenParam059Column()
        sql = sql & Queries.SqlQueryText.JyokenParam060Column()
        sql = sql & Queries.SqlQueryText.JyokenParam061Column()
        sql = sql & Queries.SqlQueryText.JyokenParam062Column()
        sql = sql & Queries.SqlQueryText.JyokenParam063Column()
        sql = sql & Queries.SqlQueryText.JyokenParam064Column()
        sql = sql & Queries.SqlQueryText.JyokenParam065Column()
        sql = sql & Queries.SqlQueryText.JyokenParam066Column()
        sql = sql & Queries.SqlQueryText.JyokenParam067Column()
        sql = sql & Queries.SqlQueryText.JyokenParam068Column()
        sql = sql & Queries.SqlQueryText.JyokenParam069Column()
        sql = sql & Queries.SqlQueryText.JyokenParam070Column()
        sql = sql & Queries.SqlQueryText.JyokenParam071Column()
        sql = sql & Queries.SqlQueryText.JyokenParam072Column()
        sql = sql & Queries.SqlQueryText.JyokenParam073Column()
        sql = sql & Queries.SqlQueryText.JyokenParam074Column()
        sql = sql & Queries.SqlQueryText.JyokenParam075Column()
        sql = sql & Queries.SqlQueryText.JyokenParam076Column()
        sql = sql & Queries.SqlQueryText.JyokenParam077Column()
        sql = sql & Queries.SqlQueryText.JyokenParam078Column()
        sql = sql & Queries.SqlQueryText.JyokenParam079Column()
        sql = sql & Queries.SqlQueryText.JyokenParam080Column()
        sql = sql & Queries.SqlQueryText.JyokenParam081Column()
        sql = sql & Queries.SqlQueryText.JyokenParam082Column()
        sql = sql & Queries.SqlQueryText.JyokenParam083Column()
        sql = sql & Queries.SqlQueryText.JyokenParam084Column()
        sql = sql & Queries.SqlQueryText.JyokenParam085Column()
        sql = sql & Queries.SqlQueryText.JyokenParam086Column()
        sql = sql & Queries.SqlQueryText.JyokenParam087Column()
        sql = sql & Queries.SqlQueryText.JyokenParam088Column()
        sql = sql & Queries.SqlQueryText.JyokenParam089Column()
        sql = sql & Queries.SqlQueryText.JyokenParam090Column()
        ' A mismatch in order raises no error at all. For example, if Param050Column and
        ' Param051Column swapped places while the value lines stayed as they are, the SQL would
        ' still be valid. Every row would then store its Param050 text in the Param051 column, and
        ' the other way round. Columns and placeholders pair only by position, so only a
        ' side-by-side check of both lists finds such a swap.
        sql = sql & Queries.SqlQueryText.JyokenParam091Column()
        sql = sql & Queries.SqlQueryText.JyokenParam092Column()
        sql = sql & Queries.SqlQueryText.JyokenParam093Column()
        sql = sql & Queries.SqlQueryText.JyokenParam094Column()
        sql = sql & Queries.SqlQueryText.JyokenParam095Column()
        sql = sql & Queries.SqlQueryText.JyokenParam096Column()
        sql = sql & Queries.SqlQueryText.JyokenParam097Column()
        sql = sql & Queries.SqlQueryText.JyokenParam098Column()
        sql = sql & Queries.SqlQueryText.JyokenParam099Column()
        sql = sql & Queries.SqlQueryText.JyokenParam100Column()
        sql = sql & Queries.SqlQueryText.JyokenParam101Column()
        sql = sql & Queries.SqlQueryText.JyokenParam102Column()
        sql = sql & Queries.SqlQueryText.JyokenParam103Column()
        sql = sql & Queries.SqlQueryText.JyokenParam104Column()
        sql = sql & Queries.SqlQueryText.JyokenParam105Column()
        sql = sql & Queries.SqlQueryText.JyokenParam106Column()
        sql = sql & Queries.SqlQueryText.JyokenParam107Column()
        sql = sql & Queries.SqlQueryText.JyokenParam108Column()
        sql = sql & Queries.SqlQueryText.JyokenParam109Column()
        sql = sql & Queries.SqlQueryText.JyokenParam110Column()
        sql = sql & Queries.SqlQueryText.JyokenParam111Column()
        sql = sql & Queries.SqlQueryText.JyokenParam112Column()
        sql = sql & Queries.SqlQueryText.JyokenParam113Column()
        sql = sql & Queries.SqlQueryText.JyokenParam114Column()
        sql = sql & Queries.SqlQueryText.JyokenParam115Column()
        sql = sql & Queries.SqlQueryText.JyokenParam116Column()
        sql = sql & Queries.SqlQueryText.JyokenParam117Column()
        sql = sql & Queries.SqlQueryText.JyokenParam118Column()
        sql = sql & Queries.SqlQueryText.JyokenParam119Column()
        sql = sql & Queries.SqlQueryText.JyokenParam120Column()
        sql = sql & Queries.SqlQueryText.JyokenParam121Column()
        sql = sql & Queries.SqlQueryText.JyokenParam122Column()
        sql = sql & Queries.SqlQueryText.JyokenParam123Column()
        sql = sql & Queries.SqlQueryText.JyokenParam124Column()
        sql = sql & Queries.SqlQueryText.JyokenParam125Column()
        sql = sql & Queries.SqlQueryText.JyokenParam126Column()
        sql = sql & Queries.SqlQueryText.JyokenParam127Column()
        sql = sql & Queries.SqlQueryText.JyokenParam128Column()
        sql = sql & Queries.SqlQueryText.JyokenParam129Column()
        sql = sql & Queries.SqlQueryText.JyokenParam130Column()
        sql = sql & Queries.SqlQueryText.JyokenParam131Column()
        sql = sql & Queries.SqlQueryText.JyokenParam132Column()
        sql = sql & Queries.SqlQueryText.JyokenParam133Column()
        sql = sql & Queries.SqlQueryText.JyokenParam134Column()
        sql = sql & Queries.SqlQueryText.JyokenParam135Column()
        sql = sql & Queries.SqlQueryText.JyokenParam136Column()
        sql = sql & Queries.SqlQueryText.JyokenParam137Column()
        sql = sql & Queries.SqlQueryText.JyokenParam138Column()
        sql = sql & Queries.SqlQueryText.JyokenParam139Column()
        sql = sql & Queries.SqlQueryText.JyokenParam140Column()
        sql = sql & Queries.SqlQueryText.JyokenParam141Column()
        sql = sql & Queries.SqlQueryText.JyokenParam142Column()
        sql = sql & Queries.SqlQueryText.JyokenParam143Column()
        sql = sql & Queries.SqlQueryText.JyokenParam144Column()
        sql = sql & Queries.SqlQueryText.JyokenParam145Column()
        sql = sql & Queries.SqlQueryText.JyokenParam146Column()
        sql = sql & Queries.SqlQueryText.JyokenParam147Column()
        sql = sql & Queries.SqlQueryText.JyokenParam148Column()
        sql = sql & Queries.SqlQueryText.JyokenParam149Column()
        sql = sql & Queries.SqlQueryText.JyokenParam150Column()
        sql = sql & Queries.SqlQueryText.JyokenParam151Column()
        sql = sql & Queries.SqlQueryText.JyokenParam152Column()
        ' This is the last column fragment, and ValuesOpen comes right after it. A new drawing
        ' column would go after this line, with its value fragment after Param153Value and its Add
        ' call after the Param153 binding. All three places must change together, and the record
        ' type must have the field that the new Add reads.
        sql = sql & Queries.SqlQueryText.JyokenParam153Column()

        ' This closes the column list and opens VALUES. From here the value fragments must follow
        ' the column order exactly.
        sql = sql & Queries.SqlQueryText.ValuesOpen()
        ' autoId is the only value bound here outside the drawing fields, so any other placeholder
        ' in the common values gets no value from this function.
        sql = sql & Queries.SqlQueryText.CommonValues()

        'この図面の特定値
        sql = sql & Queries.SqlQueryText.JyokenZumenKindValue()
        ' The kind value comes first, directly after the common values, to match
        ' JyokenZumenKindColumn coming first after the common columns.
        sql = sql & Queries.SqlQueryText.JyokenParam001Value()
        ' The Value fragments supply placeholders, not data, so the text stays the same whatever
        ' the records hold. Every ParamNNN string reaches SQLite as a bound parameter. Quotes,
        ' semicolons or other SQL characters inside a field are therefore stored as plain text and
        ' are never parsed as part of the statement.
        sql = sql & Queries.SqlQueryText.JyokenParam002Value()
        sql = sql & Queries.SqlQueryText.JyokenParam003Value()
        sql = sql & Queries.SqlQueryText.JyokenParam004Value()
        sql = sql & Queries.SqlQueryText.JyokenParam005Value()
        sql = sql & Queries.SqlQueryText.JyokenParam006Value()
        sql = sql & Queries.SqlQueryText.JyokenParam007Value()
        sql = sql & Queries.SqlQueryText.JyokenParam008Value()
        sql = sql & Queries.SqlQueryText.JyokenParam009Value()
        sql = sql & Queries.SqlQueryText.JyokenParam010Value()
        sql = sql & Queries.SqlQueryText.JyokenParam011Value()
        sql = sql & Queries.SqlQueryText.JyokenParam012Value()
        sql = sql & Queries.SqlQueryText.JyokenParam013Value()
        sql = sql & Queries.SqlQueryText.JyokenParam014Value()
        sql = sql & Queries.SqlQueryText.JyokenParam015Value()
        sql = sql & Queries.SqlQueryText.JyokenParam016Value()
        sql = sql & Queries.SqlQueryText.JyokenParam017Value()
        sql = sql & Queries.SqlQueryText.JyokenParam018Value()
        sql = sql & Queries.SqlQueryText.JyokenParam019Value()
        sql = sql & Queries.SqlQueryText.JyokenParam020Value()
        sql = sql & Queries.SqlQueryText.JyokenParam021Value()
        sql = sql & Queries.SqlQueryText.JyokenParam022Value()
        sql = sql & Queries.SqlQueryText.JyokenParam023Value()
        sql = sql & Queries.SqlQueryText.JyokenParam024Value()
        sql = sql & Queries.SqlQueryText.JyokenParam025Value()
        sql = sql & Queries.SqlQueryText.JyokenParam026Value()
        sql = sql & Queries.SqlQueryText.JyokenParam027Value()
        sql = sql & Queries.SqlQueryText.JyokenParam028Value()
        sql = sql & Queries.SqlQueryText.JyokenParam029Value()
        sql = sql & Queries.SqlQueryText.JyokenParam030Value()
        sql = sql & Queries.SqlQueryText.JyokenParam031Value()
        sql = sql & Queries.SqlQueryText.JyokenParam032Value()
        sql = sql & Queries.SqlQueryText.JyokenParam033Value()
        sql = sql & Queries.SqlQueryText.JyokenParam034Value()
        sql = sql & Queries.SqlQueryText.JyokenParam035Value()
        sql = sql & Queries.SqlQueryText.JyokenParam036Value()
        sql = sql & Queries.SqlQueryText.JyokenParam037Value()
        sql = sql & Queries.SqlQueryText.JyokenParam038Value()
        sql = sql & Queries.SqlQueryText.JyokenParam039Value()
        sql = sql & Queries.SqlQueryText.JyokenParam040Value()
        sql = sql & Queries.SqlQueryText.JyokenParam041Value()
        sql = sql & Queries.SqlQueryText.JyokenParam042Value()
        sql = sql & Queries.SqlQueryText.JyokenParam043Value()
        sql = sql & Queries.SqlQueryText.JyokenParam044Value()
        sql = sql & Queries.SqlQueryText.JyokenParam045Value()
        sql = sql & Queries.SqlQueryText.JyokenParam046Value()
        sql = sql & Queries.SqlQueryText.JyokenParam047Value()
        sql = sql & Queries.SqlQueryText.JyokenParam048Value()
        sql = sql & Queries.SqlQueryText.JyokenParam049Value()
        sql = sql & Queries.SqlQueryText.JyokenParam050Value()
        sql = sql & Queries.SqlQueryText.JyokenParam051Value()
        sql = sql & Queries.SqlQueryText.JyokenParam052Value()
        sql = sql & Queries.SqlQueryText.JyokenParam053Value()
        sql = sql & Queries.SqlQueryText.JyokenParam054Value()
        sql = sql & Queries.SqlQueryText.JyokenParam055Value()
        sql = sql & Queries.SqlQueryText.JyokenParam056Value()
        sql = sql & Queries.SqlQueryText.JyokenParam057Value()
        sql = sql & Queries.SqlQueryText.JyokenParam058Value()
        sql = sql & Queries.SqlQueryText.JyokenParam059Value()
        sql = sql & Queries.SqlQueryText.JyokenParam060Value()
        sql = sql & Queries.SqlQueryText.JyokenParam061Value()
        sql = sql & Queries.SqlQueryText.JyokenParam062Value()
        sql = sql & Queries.SqlQueryText.JyokenParam063Value()
        sql = sql & Queries.SqlQueryText.JyokenParam064Value()
        sql = sql & Queries.SqlQueryText.JyokenParam065Value()
        ' Each Value line must agree with two other lines. By position it must match the Column
        ' line with the same number, which decides the target column. By name it must match the
        ' Parameter with the same number in the loop, which decides which field fills the
        ' placeholder. A slip on the first side moves data into a wrong column, and a slip on the
        ' second leaves a placeholder with no matching parameter.
        sql = sql & Queries.SqlQueryText.JyokenParam066Value()
        sql = sql & Queries.SqlQueryText.JyokenParam067Value()
        sql = sql & Queries.SqlQueryText.JyokenParam068Value()
        sql = sql & Queries.SqlQueryText.JyokenParam069Value()
        sql = sql & Queries.SqlQueryText.JyokenParam070Value()
        sql = sql & Queries.SqlQueryText.JyokenParam071Value()
        sql = sql & Queries.SqlQueryText.JyokenParam072Value()
        sql = sql & Queries.SqlQueryText.JyokenParam073Value()
        sql = sql & Queries.SqlQueryText.JyokenParam074Value()
        sql = sql & Queries.SqlQueryText.JyokenParam075Value()
        sql = sql & Queries.SqlQueryText.JyokenParam076Value()
        sql = sql & Queries.SqlQueryText.JyokenParam077Value()
        sql = sql & Queries.SqlQueryText.JyokenParam078Value()
        sql = sql & Queries.SqlQueryText.JyokenParam079Value()
        sql = sql & Queries.SqlQueryText.JyokenParam080Value()
        sql = sql & Queries.SqlQueryText.JyokenParam081Value()
        sql = sql & Queries.SqlQueryText.JyokenParam082Value()
        sql = sql & Queries.SqlQueryText.JyokenParam083Value()
        sql = sql & Queries.SqlQueryText.JyokenParam084Value()
        sql = sql & Queries.SqlQueryText.JyokenParam085Value()
        sql = sql & Queries.SqlQueryText.JyokenParam086Value()
        sql = sql & Queries.SqlQueryText.JyokenParam087Value()
        sql = sql & Queries.SqlQueryText.JyokenParam088Value()
        sql = sql & Queries.SqlQueryText.JyokenParam089Value()
        sql = sql & Queries.SqlQueryText.JyokenParam090Value()
        sql = sql & Queries.SqlQueryText.JyokenParam091Value()
        sql = sql & Queries.SqlQueryText.JyokenParam092Value()
        sql = sql & Queries.SqlQueryText.JyokenParam093Value()
        sql = sql & Queries.SqlQueryText.JyokenParam094Value()
        sql = sql & Queries.SqlQueryText.JyokenParam095Value()
        sql = sql & Queries.SqlQueryText.JyokenParam096Value()
        sql = sql & Queries.SqlQueryText.JyokenParam097Value()
        sql = sql & Queries.SqlQueryText.JyokenParam098Value()
        sql = sql & Queries.SqlQueryText.JyokenParam099Value()
        sql = sql & Queries.SqlQueryText.JyokenParam100Value()
        sql = sql & Queries.SqlQueryText.JyokenParam101Value()
        sql = sql & Queries.SqlQueryText.JyokenParam102Value()
        sql = sql & Queries.SqlQueryText.JyokenParam103Value()
        sql = sql & Queries.SqlQueryText.JyokenParam104Value()
        sql = sql & Queries.SqlQueryText.JyokenParam105Value()
        sql = sql & Queries.SqlQueryText.JyokenParam106Value()
        sql = sql & Queries.SqlQueryText.JyokenParam107Value()
        sql = sql & Queries.SqlQueryText.JyokenParam108Value()
        sql = sql & Queries.SqlQueryText.JyokenParam109Value()
        sql = sql & Queries.SqlQueryText.JyokenParam110Value()
        sql = sql & Queries.SqlQueryText.JyokenParam111Value()
        sql = sql & Queries.SqlQueryText.JyokenParam112Value()
        sql = sql & Queries.SqlQueryText.JyokenParam113Value()
        sql = sql & Queries.SqlQueryText.JyokenParam114Value()
        sql = sql & Queries.SqlQueryText.JyokenParam115Value()
        sql = sql & Queries.SqlQueryText.JyokenParam116Value()
        sql = sql & Queries.SqlQueryText.JyokenParam117Value()
        sql = sql & Queries.SqlQueryText.JyokenParam118Value()
        sql = sql & Queries.SqlQueryText.JyokenParam119Value()
        sql = sql & Queries.SqlQueryText.JyokenParam120Value()
        sql = sql & Queries.SqlQueryText.JyokenParam121Value()
        sql = sql & Queries.SqlQueryText.JyokenParam122Value()
        sql = sql & Queries.SqlQueryText.JyokenParam123Value()
        sql = sql & Queries.SqlQueryText.JyokenParam124Value()
        sql = sql & Queries.SqlQueryText.JyokenParam125Value()
        sql = sql & Queries.SqlQueryText.JyokenParam126Value()
        sql = sql & Queries.SqlQueryText.JyokenParam127Value()
        sql = sql & Queries.SqlQueryText.JyokenParam128Value()
        sql = sql & Queries.SqlQueryText.JyokenParam129Value()
        sql = sql & Queries.SqlQueryText.JyokenParam130Value()
        sql = sql & Queries.SqlQueryText.JyokenParam131Value()
        sql = sql & Queries.SqlQueryText.JyokenParam132Value()
        sql = sql & Queries.SqlQueryText.JyokenParam133Value()
        sql = sql & Queries.SqlQueryText.JyokenParam134Value()
        sql = sql & Queries.SqlQueryText.JyokenParam135Value()
        sql = sql & Queries.SqlQueryText.JyokenParam136Value()
        sql = sql & Queries.SqlQueryText.JyokenParam137Value()
        sql = sql & Queries.SqlQueryText.JyokenParam138Value()
        sql = sql & Queries.SqlQueryText.JyokenParam139Value()
        sql = sql & Queries.SqlQueryText.JyokenParam140Value()
        sql = sql & Queries.SqlQueryText.JyokenParam141Value()
        sql = sql & Queries.SqlQueryText.JyokenParam142Value()
        sql = sql & Queries.SqlQueryText.JyokenParam143Value()
        sql = sql & Queries.SqlQueryText.JyokenParam144Value()
        sql = sql & Queries.SqlQueryText.JyokenParam145Value()
        sql = sql & Queries.SqlQueryText.JyokenParam146Value()
        sql = sql & Queries.SqlQueryText.JyokenParam147Value()
        sql = sql & Queries.SqlQueryText.JyokenParam148Value()
        sql = sql & Queries.SqlQueryText.JyokenParam149Value()
        sql = sql & Queries.SqlQueryText.JyokenParam150Value()
        sql = sql & Queries.SqlQueryText.JyokenParam151Value()
        sql = sql & Queries.SqlQueryText.JyokenParam152Value()
        ' This is the last fragment added, and nothing follows it, so the text it returns ends the
        ' statement that every row runs. Any text that closes the VALUES list can therefore come
        ' only from this fragment. Moving the last column to another position means moving that
        ' ending along with it.
        sql = sql & Queries.SqlQueryText.JyokenParam153Value()

        ' The Try covers only the loop. An exception while building the SQL text above is not
        ' turned into a status code.
        Try

            'INSERT文を発行
            For i As Integer = 1 To UBound(records)

                ' The loop starts at 1, so records(0) is never written and the array is read as
                ' 1-based. With UBound 3, records(1), records(2) and records(3) give three
                ' inserts. The parameters are cleared per row because the same command object is
                ' reused for every row. Without the clear, each row's Add calls would append to
                ' the entries left from the previous row.
                _command.Parameters.Clear()

                'データを設定
                _command.Parameters.Add(Queries.SqlQueryText.SoautoidParameter(), System.Data.DbType.Int32).Value = autoId
                'この図面の特定値（パラメータ）
                _command.Parameters.Add(Queries.SqlQueryText.JyokenZumenKindParameter(), System.Data.DbType.Int32).Value = records(i).ZumenKind
                ' Each Param field is bound as a string, while ZumenKind above is bound as Int32.
                ' Each parameter name must match the placeholder from the Value fragment with the
                ' same number.
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam001Parameter(), System.Data.DbType.String).Value = records(i).Param001
                ' Each Add creates a new parameter on the shared command and sets its value in the
                ' same statement, reading the field with the same number from records(i). The
                ' numbers on both sides of each line must agree. Binding records(i).Param050 under
                ' the Param051 name raises no error and stores each field in the other's column,
                ' just as a swapped Column line would.
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam002Parameter(), System.Data.DbType.String).Value = records(i).Param002
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam003Parameter(), System.Data.DbType.String).Value = records(i).Param003
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam004Parameter(), System.Data.DbType.String).Value = records(i).Param004
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam005Parameter(), System.Data.DbType.String).Value = records(i).Param005
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam006Parameter(), System.Data.DbType.String).Value = records(i).Param006
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam007Parameter(), System.Data.DbType.String).Value = records(i).Param007
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam008Parameter(), System.Data.DbType.String).Value = records(i).Param008
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam009Parameter(), System.Data.DbType.String).Value = records(i).Param009
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam010Parameter(), System.Data.DbType.String).Value = records(i).Param010
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam011Parameter(), System.Data.DbType.String).Value = records(i).Param011
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam012Parameter(), System.Data.DbType.String).Value = records(i).Param012
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam013Parameter(), System.Data.DbType.String).Value = records(i).Param013
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam014Parameter(), System.Data.DbType.String).Value = records(i).Param014
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam015Parameter(), System.Data.DbType.String).Value = records(i).Param015
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam016Parameter(), System.Data.DbType.String).Value = records(i).Param016
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam017Parameter(), System.Data.DbType.String).Value = records(i).Param017
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam018Parameter(), System.Data.DbType.String).Value = records(i).Param018
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam019Parameter(), System.Data.DbType.String).Value = records(i).Param019
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam020Parameter(), System.Data.DbType.String).Value = records(i).Param020
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam021Parameter(), System.Data.DbType.String).Value = records(i).Param021
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam022Parameter(), System.Data.DbType.String).Value = records(i).Param022
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam023Parameter(), System.Data.DbType.String).Value = records(i).Param023
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam024Parameter(), System.Data.DbType.String).Value = records(i).Param024
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam025Parameter(), System.Data.DbType.String).Value = records(i).Param025
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam026Parameter(), System.Data.DbType.String).Value = records(i).Param026
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam027Parameter(), System.Data.DbType.String).Value = records(i).Param027
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam028Parameter(), System.Data.DbType.String).Value = records(i).Param028
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam029Parameter(), System.Data.DbType.String).Value = records(i).Param029
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam030Parameter(), System.Data.DbType.String).Value = records(i).Param030
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam031Parameter(), System.Data.DbType.String).Value = records(i).Param031
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam032Parameter(), System.Data.DbType.String).Value = records(i).Param032
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam033Parameter(), System.Data.DbType.String).Value = records(i).Param033
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam034Parameter(), System.Data.DbType.String).Value = records(i).Param034
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam035Parameter(), System.Data.DbType.String).Value = records(i).Param035
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam036Parameter(), System.Data.DbType.String).Value = records(i).Param036
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam037Parameter(), System.Data.DbType.String).Value = records(i).Param037
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam038Parameter(), System.Data.DbType.String).Value = records(i).Param038
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam039Parameter(), System.Data.DbType.String).Value = records(i).Param039
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam040Parameter(), System.Data.DbType.String).Value = records(i).Param040
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam041Parameter(), System.Data.DbType.String).Value = records(i).Param041
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam042Parameter(), System.Data.DbType.String).Value = records(i).Param042
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam043Parameter(), System.Data.DbType.String).Value = records(i).Param043
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam044Parameter(), System.Data.DbType.String).Value = records(i).Param044
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam045Parameter(), System.Data.DbType.String).Value = records(i).Param045
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam046Parameter(), System.Data.DbType.String).Value = records(i).Param046
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam047Parameter(), System.Data.DbType.String).Value = records(i).Param047
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam048Parameter(), System.Data.DbType.String).Value = records(i).Param048
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam049Parameter(), System.Data.DbType.String).Value = records(i).Param049
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam050Parameter(), System.Data.DbType.String).Value = records(i).Param050
                ' Binding as DbType.String gives SQLite text values. Whether a text such as 12.5
                ' stays text or becomes a number when stored depends on the declared affinity of
                ' the target column, and this function does not set that affinity. Later queries
                ' that compare against these columns follow that same affinity.
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam051Parameter(), System.Data.DbType.String).Value = records(i).Param051
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam052Parameter(), System.Data.DbType.String).Value = records(i).Param052
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam053Parameter(), System.Data.DbType.String).Value = records(i).Param053
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam054Parameter(), System.Data.DbType.String).Value = records(i).Param054
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam055Parameter(), System.Data.DbType.String).Value = records(i).Param055
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam056Parameter(), System.Data.DbType.String).Value = records(i).Param056
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam057Parameter(), System.Data.DbType.String).Value = records(i).Param057
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam058Parameter(), System.Data.DbType.String).Value = records(i).Param058
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam059Parameter(), System.Data.DbType.String).Value = records(i).Param059
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam060Parameter(), System.Data.DbType.String).Value = records(i).Param060
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam061Parameter(), System.Data.DbType.String).Value = records(i).Param061
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam062Parameter(), System.Data.DbType.String).Value = records(i).Param062
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam063Parameter(), System.Data.DbType.String).Value = records(i).Param063
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam064Parameter(), System.Data.DbType.String).Value = records(i).Param064
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam065Parameter(), System.Data.DbType.String).Value = records(i).Param065
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam066Parameter(), System.Data.DbType.String).Value = records(i).Param066
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam067Parameter(), System.Data.DbType.String).Value = records(i).Param067
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam068Parameter(), System.Data.DbType.String).Value = records(i).Param068
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam069Parameter(), System.Data.DbType.String).Value = records(i).Param069
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam070Parameter(), System.Data.DbType.String).Value = records(i).Param070
                ' For example, take autoId 7 and a records array with UBound 2. Both inserts use
                ' the same text, and records(1) and records(2) each give one row whose
                ' SoautoidParameter value is 7. The rows differ only in their kind and parameter
                ' values. Two identical records therefore produce two identical rows, unless the
                ' table itself rejects the second one, in which case its SQLite error code is
                ' returned.
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam071Parameter(), System.Data.DbType.String).Value = records(i).Param071
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam072Parameter(), System.Data.DbType.String).Value = records(i).Param072
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam073Parameter(), System.Data.DbType.String).Value = records(i).Param073
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam074Parameter(), System.Data.DbType.String).Value = records(i).Param074
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam075Parameter(), System.Data.DbType.String).Value = records(i).Param075
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam076Parameter(), System.Data.DbType.String).Value = records(i).Param076
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam077Parameter(), System.Data.DbType.String).Value = records(i).Param077
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam078Parameter(), System.Data.DbType.String).Value = records(i).Param078
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam079Parameter(), System.Data.DbType.String).Value = records(i).Param079
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam080Parameter(), System.Data.DbType.String).Value = records(i).Param080
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam081Parameter(), System.Data.DbType.String).Value = records(i).Param081
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam082Parameter(), System.Data.DbType.String).Value = records(i).Param082
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam083Parameter(), System.Data.DbType.String).Value = records(i).Param083
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam084Parameter(), System.Data.DbType.String).Value = records(i).Param084
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam085Parameter(), System.Data.DbType.String).Value = records(i).Param085
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam086Parameter(), System.Data.DbType.String).Value = records(i).Param086
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam087Parameter(), System.Data.DbType.String).Value = records(i).Param087
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam088Parameter(), System.Data.DbType.String).Value = records(i).Param088
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam089Parameter(), System.Data.DbType.String).Value = records(i).Param089
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam090Parameter(), System.Data.DbType.String).Value = records(i).Param090
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam091Parameter(), System.Data.DbType.String).Value = records(i).Param091
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam092Parameter(), System.Data.DbType.String).Value = records(i).Param092
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam093Parameter(), System.Data.DbType.String).Value = records(i).Param093
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam094Parameter(), System.Data.DbType.String).Value = records(i).Param094
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam095Parameter(), System.Data.DbType.String).Value = records(i).Param095
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam096Parameter(), System.Data.DbType.String).Value = records(i).Param096
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam097Parameter(), System.Data.DbType.String).Value = records(i).Param097
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam098Parameter(), System.Data.DbType.String).Value = records(i).Param098
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam099Parameter(), System.Data.DbType.String).Value = records(i).Param099
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam100Parameter(), System.Data.DbType.String).Value = records(i).Param100
                ' No field is checked before binding, so a record that carries no data still
                ' becomes a full row. With UBound 5, five rows are inserted, one each for
                ' records(1) to records(5), whatever they contain. Only the caller can leave out
                ' blank records.
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam101Parameter(), System.Data.DbType.String).Value = records(i).Param101
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam102Parameter(), System.Data.DbType.String).Value = records(i).Param102
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam103Parameter(), System.Data.DbType.String).Value = records(i).Param103
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam104Parameter(), System.Data.DbType.String).Value = records(i).Param104
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam105Parameter(), System.Data.DbType.String).Value = records(i).Param105
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam106Parameter(), System.Data.DbType.String).Value = records(i).Param106
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam107Parameter(), System.Data.DbType.String).Value = records(i).Param107
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam108Parameter(), System.Data.DbType.String).Value = records(i).Param108
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam109Parameter(), System.Data.DbType.String).Value = records(i).Param109
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam110Parameter(), System.Data.DbType.String).Value = records(i).Param110
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam111Parameter(), System.Data.DbType.String).Value = records(i).Param111
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam112Parameter(), System.Data.DbType.String).Value = records(i).Param112
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam113Parameter(), System.Data.DbType.String).Value = records(i).Param113
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam114Parameter(), System.Data.DbType.String).Value = records(i).Param114
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam115Parameter(), System.Data.DbType.String).Value = records(i).Param115
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam116Parameter(), System.Data.DbType.String).Value = records(i).Param116
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam117Parameter(), System.Data.DbType.String).Value = records(i).Param117
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam118Parameter(), System.Data.DbType.String).Value = records(i).Param118
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam119Parameter(), System.Data.DbType.String).Value = records(i).Param119
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam120Parameter(), System.Data.DbType.String).Value = records(i).Param120
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam121Parameter(), System.Data.DbType.String).Value = records(i).Param121
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam122Parameter(), System.Data.DbType.String).Value = records(i).Param122
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam123Parameter(), System.Data.DbType.String).Value = records(i).Param123
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam124Parameter(), System.Data.DbType.String).Value = records(i).Param124
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam125Parameter(), System.Data.DbType.String).Value = records(i).Param125
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam126Parameter(), System.Data.DbType.String).Value = records(i).Param126
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam127Parameter(), System.Data.DbType.String).Value = records(i).Param127
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam128Parameter(), System.Data.DbType.String).Value = records(i).Param128
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam129Parameter(), System.Data.DbType.String).Value = records(i).Param129
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam130Parameter(), System.Data.DbType.String).Value = records(i).Param130
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam131Parameter(), System.Data.DbType.String).Value = records(i).Param131
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam132Parameter(), System.Data.DbType.String).Value = records(i).Param132
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam133Parameter(), System.Data.DbType.String).Value = records(i).Param133
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam134Parameter(), System.Data.DbType.String).Value = records(i).Param134
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam135Parameter(), System.Data.DbType.String).Value = records(i).Param135
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam136Parameter(), System.Data.DbType.String).Value = records(i).Param136
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam137Parameter(), System.Data.DbType.String).Value = records(i).Param137
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam138Parameter(), System.Data.DbType.String).Value = records(i).Param138
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam139Parameter(), System.Data.DbType.String).Value = records(i).Param139
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam140Parameter(), System.Data.DbType.String).Value = records(i).Param140
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam141Parameter(), System.Data.DbType.String).Value = records(i).Param141
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam142Parameter(), System.Data.DbType.String).Value = records(i).Param142
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam143Parameter(), System.Data.DbType.String).Value = records(i).Param143
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam144Parameter(), System.Data.DbType.String).Value = records(i).Param144
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam145Parameter(), System.Data.DbType.String).Value = records(i).Param145
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam146Parameter(), System.Data.DbType.String).Value = records(i).Param146
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam147Parameter(), System.Data.DbType.String).Value = records(i).Param147
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam148Parameter(), System.Data.DbType.String).Value = records(i).Param148
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam149Parameter(), System.Data.DbType.String).Value = records(i).Param149
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam150Parameter(), System.Data.DbType.String).Value = records(i).Param150
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam151Parameter(), System.Data.DbType.String).Value = records(i).Param151
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam152Parameter(), System.Data.DbType.String).Value = records(i).Param152
                ' After this last Add the command holds 155 parameters: autoId, the kind, and
                ' Param001 to Param153. These stay on _command after the function returns, along
                ' with the insert text. The next method that uses _command starts from this state
                ' and must set its own text and parameters. If the command has no open connection,
                ' ExecuteNonQuery throws an InvalidOperationException rather than a
                ' SQLiteException, and the function returns 10000 with that message.
                _command.Parameters.Add(Queries.SqlQueryText.JyokenParam153Parameter(), System.Data.DbType.String).Value = records(i).Param153

                'SQL文を設定
                _command.CommandText = sql

                'SQLの発行
                status = _command.ExecuteNonQuery()

                ' ExecuteNonQuery returns the affected row count, so one inserted row gives 1 and
                ' is mapped to 0 for success. status is overwritten on every row, so after the
                ' loop it reflects the last row only.
                If status > 0 Then
                    ' ExecuteNonQuery reports 1 for a single-row insert, so a written row leaves
                    ' status at 0 here. A count of 0 skips this branch and also leaves 0, so a row
                    ' the database reports as not written looks the same as a success. This
                    ' function opens no transaction of its own. Unless the caller has one open on
                    ' the connection, SQLite commits each insert by itself. So if records(3)
                    ' fails, records(1) and records(2) are already committed when the error code
                    ' comes back.
                    status = 0
                End If

            Next

        Catch ex As System.Data.SQLite.SQLiteException
            ' The first failing row ends the loop, and the rows inserted by earlier iterations are
            ' not removed by this function. The SQLite error code is returned as it is.
            ' _lastErrorMessage is not touched in this branch, so it may still hold text from an
            ' earlier failure.
            status = ex.ErrorCode
        Catch ex As Exception
            ' Any exception other than SQLiteException lands here. This includes a
            ' NullReferenceException when _command has not been created.
            _lastErrorMessage = ex.Message
            ' 10000 is returned only from this branch, and the message is kept in
            ' _lastErrorMessage.
            status = 10000
        End Try

        '処理結果を返す
        result = status
        ' result is status unchanged: 0, a SQLite error code or 10000.
        Return result

    End Function
#End Region

End Class
