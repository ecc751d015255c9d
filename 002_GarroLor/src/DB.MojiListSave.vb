Imports System.Data.SQLite

Partial Public Class DB
    'クラス内で使用する変数

    '内部処理に使用する変数

    '文字リスト枠情報の書き込み
    Private Function SaveMojiList(ByVal number As Integer, ByVal data As FileFormat.EstMojiListBWWxStructure, ByVal systemFlag As Boolean) As Integer
        ' ret carries the status out of the Try block, and result copies it on both branches; ret
        ' starts at 0, the same value that is reported for a successful write.
        Dim result, ret As Integer
        ret = 0

        ' tableName is chosen before the Nothing check, so the flag is read even on calls that
        ' build no statement.
        Dim sql, tableName As String

        ' systemFlag picks one of two table names, and the same statement text is built for
        ' either, so both tables need the column layout used below.
        If systemFlag Then tableName = ab.SqlQueryText.ΐЌ() Else tableName = ab.SqlQueryText.hzp()

        ' Nothing writes no row and still returns 0, so a caller cannot tell a skipped save from a
        ' stored one.
        If data Is Nothing Then
            ' No text is built and _command is not touched on this path, so whatever parameters an
            ' earlier call attached stay on the shared command.
            result = ret
        Else

            ' The statement is assembled from fixed fragments in this exact order; change a column
            ' here only together with the matching parameter below.
            sql = ab.SqlQueryText.cta() & tableName & ab.SqlQueryText.ctb()
            ' Every overload starts with cta, the table name, ctb, Γц and Ύώ, and ends with Εҝ and
            ' ΕҢ; the fragments in between vary with the structure being written.
            sql &= ab.SqlQueryText.Γц() : sql &= ab.SqlQueryText.Ύώ()

            ' These five fragments appear in every overload; together with the five Double widths
            ' bound below they are the part common to all six structures.
            sql &= ab.SqlQueryText.Εћ() : sql &= ab.SqlQueryText.Εќ() : sql &= ab.SqlQueryText.Εў() : sql &= ab.SqlQueryText.Εџ() : sql &= ab.SqlQueryText.ΕҐ()
            ' Across the overloads, each width past the fifth adds one fragment here and one in
            ' the later group: six widths add ΕҺ and Εһ, and seven add ΕӨ and Εө.
            sql &= ab.SqlQueryText.ΕҺ() : sql &= ab.SqlQueryText.ΕӨ()

            ' Continuing the same pattern, eight widths add hzc and hze, and nine add hzi and hzl;
            ' this overload binds nine widths and carries all four.
            sql &= ab.SqlQueryText.hzc() : sql &= ab.SqlQueryText.hzi()

            sql &= ab.SqlQueryText.Εґ() : sql &= ab.SqlQueryText.ΕҒ()
            ' cti, Γј and ΎЯ appear at this point in every overload, and the five fragments after
            ' them repeat in each overload as well.
            sql &= ab.SqlQueryText.cti() : sql &= ab.SqlQueryText.Γј() : sql &= ab.SqlQueryText.ΎЯ() : sql &= ab.SqlQueryText.ΕҖ() : sql &= ab.SqlQueryText.Εҗ() : sql &= ab.SqlQueryText.ΕҚ() : sql &= ab.SqlQueryText.Εқ() : sql &= ab.SqlQueryText.ΕҜ() : sql &= ab.SqlQueryText.Εһ()
            sql &= ab.SqlQueryText.Εө()

            ' hze and hzl are the second halves of the pairs begun with hzc and hzi, matching
            ' WakuWidth8 and WakuWidth9.
            sql &= ab.SqlQueryText.hze() : sql &= ab.SqlQueryText.hzl()

            sql &= ab.SqlQueryText.Εҝ() : sql &= ab.SqlQueryText.ΕҢ()


            ' The Try covers clearing, binding and execution, so a failure in any of them becomes
            ' a status code instead of an exception for the caller.
            Try
                ' Clear first: the command object is shared, and parameters left from an earlier
                ' call would otherwise still be attached.
                _command.Parameters.Clear()

                ' Parameters are bound by name, so each name added here has to appear in the
                ' assembled text.
                _command.Parameters.Add(ab.SqlQueryText.ctp(), System.Data.DbType.Int16).Value = number

                ' Title is passed as it stands, with no trimming or length check in this method.
                _command.Parameters.Add(ab.SqlQueryText.Ύџ(), System.Data.DbType.String).Value = data.Title

                ' Every width and height is bound as Double, while number and the flag fields that
                ' other overloads bind use Int16.
                _command.Parameters.Add(ab.SqlQueryText.ΕҮ(), System.Data.DbType.Double).Value = data.WakuWidth1
                _command.Parameters.Add(ab.SqlQueryText.Εү(), System.Data.DbType.Double).Value = data.WakuWidth2
                _command.Parameters.Add(ab.SqlQueryText.ΕҰ(), System.Data.DbType.Double).Value = data.WakuWidth3
                _command.Parameters.Add(ab.SqlQueryText.Εұ(), System.Data.DbType.Double).Value = data.WakuWidth4
                _command.Parameters.Add(ab.SqlQueryText.ΕҲ(), System.Data.DbType.Double).Value = data.WakuWidth5
                _command.Parameters.Add(ab.SqlQueryText.ΕӘ(), System.Data.DbType.Double).Value = data.WakuWidth6
                _command.Parameters.Add(ab.SqlQueryText.hyz(), System.Data.DbType.Double).Value = data.WakuWidth7
                _command.Parameters.Add(ab.SqlQueryText.hzg(), System.Data.DbType.Double).Value = data.WakuWidth8
                _command.Parameters.Add(ab.SqlQueryText.hzo(), System.Data.DbType.Double).Value = data.WakuWidth9
                _command.Parameters.Add(ab.SqlQueryText.Εҳ(), System.Data.DbType.Double).Value = data.WakuHeight1
                _command.Parameters.Add(ab.SqlQueryText.ΕҸ(), System.Data.DbType.Double).Value = data.WakuHeight2

                ' CommandText is set only after the parameters are bound, and it replaces whatever
                ' text the shared command last held, for example the text from ReadEstPaper.
                _command.CommandText = sql

                ' This method never calls Open or Close, unlike ReadEstPaper under AutoAccess, so
                ' the command's connection has to be usable before this is called.
                ret = _command.ExecuteNonQuery

                ' ExecuteNonQuery reports the number of rows changed; any positive count is folded
                ' to 0 so that 0 means success. Example: 1 row written gives 0.
                If ret > 0 Then ret = 0
            Catch ex As SQLiteException
                ' The SQLite code is returned as is and _lastErrorMessage is left untouched.
                ret = ex.ErrorCode
            Catch ex As Exception
                ' The message is kept so that a caller getting 10000 back can still find the
                ' cause; the SQLite branch returns a code but no text.
                _lastErrorMessage = ex.Message()
                ' 10000 covers every non-SQLite failure, for example a NullReferenceException when
                ' _command has not been set up.
                ret = 10000  '原因不明のエラー
            End Try

            ' result is set on both sides of the Nothing check, so the value returned is either
            ' the starting 0 or the status from the Try block.
            result = ret
        End If
        ' The possible results are 0 for a write or for Nothing data, a SQLite error code, or
        ' 10000 for any other exception.
        SaveMojiList = result
    End Function

    '文字リスト枠情報の書き込み
    Private Function SaveMojiList(ByVal number As Integer, ByVal data As FileFormat.EstMojiListSSSxStructure, ByVal systemFlag As Boolean) As Integer
        ' ret and result play the same roles as in the other overloads, and ret again starts at 0.
        Dim result, ret As Integer
        ret = 0

        Dim sql, tableName As String

        ' Same pattern as the other overloads; this one adds AxAyOnOff and a tenth width, so its
        ' fragment list is longer. Keep fragments and parameters in step.
        If systemFlag Then tableName = ab.SqlQueryText.ΐЎ() Else tableName = ab.SqlQueryText.hzh()

        ' As in the other overloads, Nothing data builds no statement and leaves the shared
        ' command's parameters as they were.
        If data Is Nothing Then
            result = ret
        Else

            sql = ab.SqlQueryText.cta() & tableName & ab.SqlQueryText.ctb()
            ' Ζª appears only in this overload and sits just after Ύώ, where the KUIx overload has
            ' hzb and the KubiOnOff overloads have Εњ.
            sql &= ab.SqlQueryText.Γц() : sql &= ab.SqlQueryText.Ύώ() : sql &= ab.SqlQueryText.Ζª()

            sql &= ab.SqlQueryText.Εћ() : sql &= ab.SqlQueryText.Εќ() : sql &= ab.SqlQueryText.Εў() : sql &= ab.SqlQueryText.Εџ() : sql &= ab.SqlQueryText.ΕҐ()
            sql &= ab.SqlQueryText.ΕҺ() : sql &= ab.SqlQueryText.ΕӨ()

            ' hzj is the extra fragment in this group that the ten-width structure needs beyond
            ' the nine-width one.
            sql &= ab.SqlQueryText.hzc() : sql &= ab.SqlQueryText.hzi() : sql &= ab.SqlQueryText.hzj()

            sql &= ab.SqlQueryText.Εґ() : sql &= ab.SqlQueryText.ΕҒ()
            sql &= ab.SqlQueryText.cti() : sql &= ab.SqlQueryText.Γј() : sql &= ab.SqlQueryText.ΎЯ()

            ' hzk fills the slot taken by hzd in the YobiWaku overload and by Εғ in the KubiOnOff
            ' overloads, so each flag adds one fragment at two places.
            sql &= ab.SqlQueryText.hzk()

            sql &= ab.SqlQueryText.ΕҖ() : sql &= ab.SqlQueryText.Εҗ() : sql &= ab.SqlQueryText.ΕҚ() : sql &= ab.SqlQueryText.Εқ() : sql &= ab.SqlQueryText.ΕҜ()
            sql &= ab.SqlQueryText.Εһ() : sql &= ab.SqlQueryText.Εө()

            ' hzm completes the pair begun by hzj, in step with WakuWidth10.
            sql &= ab.SqlQueryText.hze() : sql &= ab.SqlQueryText.hzl() : sql &= ab.SqlQueryText.hzm()

            sql &= ab.SqlQueryText.Εҝ() : sql &= ab.SqlQueryText.ΕҢ()


            ' The error handling is the same as in the other overloads: the SQLite code is
            ' returned directly, and any other exception gives 10000 with its message stored.
            Try
                _command.Parameters.Clear()

                _command.Parameters.Add(ab.SqlQueryText.ctp(), System.Data.DbType.Int16).Value = number

                _command.Parameters.Add(ab.SqlQueryText.Ύџ(), System.Data.DbType.String).Value = data.Title

                ' AxAyOnOff is bound as Int16, the same type used for the flag fields in the
                ' YobiWaku and KubiOnOff overloads.
                _command.Parameters.Add(ab.SqlQueryText.hzn(), System.Data.DbType.Int16).Value = data.AxAyOnOff

                _command.Parameters.Add(ab.SqlQueryText.ΕҮ(), System.Data.DbType.Double).Value = data.WakuWidth1
                _command.Parameters.Add(ab.SqlQueryText.Εү(), System.Data.DbType.Double).Value = data.WakuWidth2
                _command.Parameters.Add(ab.SqlQueryText.ΕҰ(), System.Data.DbType.Double).Value = data.WakuWidth3
                _command.Parameters.Add(ab.SqlQueryText.Εұ(), System.Data.DbType.Double).Value = data.WakuWidth4
                _command.Parameters.Add(ab.SqlQueryText.ΕҲ(), System.Data.DbType.Double).Value = data.WakuWidth5
                _command.Parameters.Add(ab.SqlQueryText.ΕӘ(), System.Data.DbType.Double).Value = data.WakuWidth6
                _command.Parameters.Add(ab.SqlQueryText.hyz(), System.Data.DbType.Double).Value = data.WakuWidth7
                _command.Parameters.Add(ab.SqlQueryText.hzg(), System.Data.DbType.Double).Value = data.WakuWidth8
                _command.Parameters.Add(ab.SqlQueryText.hzo(), System.Data.DbType.Double).Value = data.WakuWidth9
                ' Only this overload binds a tenth width, so its parameter count is the highest,
                ' at fifteen.
                _command.Parameters.Add(ab.SqlQueryText.Ζµ(), System.Data.DbType.Double).Value = data.WakuWidth10
                _command.Parameters.Add(ab.SqlQueryText.Εҳ(), System.Data.DbType.Double).Value = data.WakuHeight1
                _command.Parameters.Add(ab.SqlQueryText.ΕҸ(), System.Data.DbType.Double).Value = data.WakuHeight2

                _command.CommandText = sql

                ' As in every overload, the caller's connection state is used as it stands;
                ' nothing here opens the database.
                ret = _command.ExecuteNonQuery

                ' Zero rows affected also falls through as 0, so success and a write that changed
                ' nothing look the same to the caller.
                If ret > 0 Then ret = 0
            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message()
                ret = 10000  '原因不明のエラー
            End Try

            result = ret
        End If
        ' The same three outcomes apply: 0, a SQLite error code, or 10000.
        SaveMojiList = result
    End Function

    '文字リスト枠情報の書き込み
    Private Function SaveMojiList(ByVal number As Integer, ByVal data As FileFormat.EstMojiListKUIxStructure, ByVal systemFlag As Boolean) As Integer
        ' The variables and their starting values match the other overloads.
        Dim result, ret As Integer
        ret = 0

        Dim sql, tableName As String

        ' This overload adds YobiWaku and writes eight widths; its fragments differ from the
        ' others in the same places as its parameters.
        If systemFlag Then tableName = ab.SqlQueryText.ΐЏ() Else tableName = ab.SqlQueryText.hza()

        ' Nothing data returns 0 here too, without building any text.
        If data Is Nothing Then
            result = ret
        Else

            sql = ab.SqlQueryText.cta() & tableName & ab.SqlQueryText.ctb()
            ' hzb is this overload's addition at the slot after Ύώ, paired with hzd further down.
            sql &= ab.SqlQueryText.Γц() : sql &= ab.SqlQueryText.Ύώ() : sql &= ab.SqlQueryText.hzb()

            sql &= ab.SqlQueryText.Εћ() : sql &= ab.SqlQueryText.Εќ() : sql &= ab.SqlQueryText.Εў() : sql &= ab.SqlQueryText.Εџ() : sql &= ab.SqlQueryText.ΕҐ()
            sql &= ab.SqlQueryText.ΕҺ() : sql &= ab.SqlQueryText.ΕӨ()

            ' With eight widths, only hzc is added in this group; hzi does not appear.
            sql &= ab.SqlQueryText.hzc()

            sql &= ab.SqlQueryText.Εґ() : sql &= ab.SqlQueryText.ΕҒ()
            sql &= ab.SqlQueryText.cti() : sql &= ab.SqlQueryText.Γј() : sql &= ab.SqlQueryText.ΎЯ()

            ' hzd takes the flag slot used by hzk and Εғ in the other flag-carrying overloads.
            sql &= ab.SqlQueryText.hzd()

            sql &= ab.SqlQueryText.ΕҖ() : sql &= ab.SqlQueryText.Εҗ() : sql &= ab.SqlQueryText.ΕҚ() : sql &= ab.SqlQueryText.Εқ() : sql &= ab.SqlQueryText.ΕҜ()
            sql &= ab.SqlQueryText.Εһ() : sql &= ab.SqlQueryText.Εө()

            ' hze is the partner of hzc; hzl is absent, as are hzi and WakuWidth9.
            sql &= ab.SqlQueryText.hze()

            sql &= ab.SqlQueryText.Εҝ() : sql &= ab.SqlQueryText.ΕҢ()


            Try
                _command.Parameters.Clear()

                _command.Parameters.Add(ab.SqlQueryText.ctp(), System.Data.DbType.Int16).Value = number

                _command.Parameters.Add(ab.SqlQueryText.Ύџ(), System.Data.DbType.String).Value = data.Title

                ' YobiWaku is bound as Int16 and takes the parameter position that AxAyOnOff and
                ' KubiOnOff take in their overloads.
                _command.Parameters.Add(ab.SqlQueryText.hzf(), System.Data.DbType.Int16).Value = data.YobiWaku

                _command.Parameters.Add(ab.SqlQueryText.ΕҮ(), System.Data.DbType.Double).Value = data.WakuWidth1
                _command.Parameters.Add(ab.SqlQueryText.Εү(), System.Data.DbType.Double).Value = data.WakuWidth2
                _command.Parameters.Add(ab.SqlQueryText.ΕҰ(), System.Data.DbType.Double).Value = data.WakuWidth3
                _command.Parameters.Add(ab.SqlQueryText.Εұ(), System.Data.DbType.Double).Value = data.WakuWidth4
                _command.Parameters.Add(ab.SqlQueryText.ΕҲ(), System.Data.DbType.Double).Value = data.WakuWidth5
                _command.Parameters.Add(ab.SqlQueryText.ΕӘ(), System.Data.DbType.Double).Value = data.WakuWidth6
                _command.Parameters.Add(ab.SqlQueryText.hyz(), System.Data.DbType.Double).Value = data.WakuWidth7
                _command.Parameters.Add(ab.SqlQueryText.hzg(), System.Data.DbType.Double).Value = data.WakuWidth8
                _command.Parameters.Add(ab.SqlQueryText.Εҳ(), System.Data.DbType.Double).Value = data.WakuHeight1
                _command.Parameters.Add(ab.SqlQueryText.ΕҸ(), System.Data.DbType.Double).Value = data.WakuHeight2


                _command.CommandText = sql

                ' The status from ExecuteNonQuery is normalised exactly as in the other overloads.
                ret = _command.ExecuteNonQuery

                If ret > 0 Then ret = 0
            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message()
                ret = 10000  '原因不明のエラー
            End Try

            result = ret
        End If
        SaveMojiList = result
    End Function

    '文字リスト枠情報の書き込み
    Private Function SaveMojiList(ByVal number As Integer, ByVal data As FileFormat.EstMojiListKUSxStructure, ByVal systemFlag As Boolean) As Integer
        ' These are the same status variables, set up the same way.
        Dim result, ret As Integer
        ret = 0

        ' There is no flag field here, so none of the flag fragments used by the other overloads
        ' appear.
        Dim sql, tableName As String

        ' This overload has no extra flag and writes seven widths.
        If systemFlag Then tableName = ab.SqlQueryText.ΐА() Else tableName = ab.SqlQueryText.Εә()

        If data Is Nothing Then
            result = ret
        Else

            ' This statement has the fewest extras of the seven-width-or-more overloads: it keeps
            ' ΕҺ, ΕӨ, Εһ and Εө but none of hzc, hzi, hze or hzl.
            sql = ab.SqlQueryText.cta() & tableName & ab.SqlQueryText.ctb()
            sql &= ab.SqlQueryText.Γц() : sql &= ab.SqlQueryText.Ύώ()

            sql &= ab.SqlQueryText.Εћ() : sql &= ab.SqlQueryText.Εќ() : sql &= ab.SqlQueryText.Εў() : sql &= ab.SqlQueryText.Εџ() : sql &= ab.SqlQueryText.ΕҐ()
            sql &= ab.SqlQueryText.ΕҺ() : sql &= ab.SqlQueryText.ΕӨ()

            sql &= ab.SqlQueryText.Εґ() : sql &= ab.SqlQueryText.ΕҒ()
            sql &= ab.SqlQueryText.cti() : sql &= ab.SqlQueryText.Γј() : sql &= ab.SqlQueryText.ΎЯ()

            sql &= ab.SqlQueryText.ΕҖ() : sql &= ab.SqlQueryText.Εҗ() : sql &= ab.SqlQueryText.ΕҚ() : sql &= ab.SqlQueryText.Εқ() : sql &= ab.SqlQueryText.ΕҜ()
            sql &= ab.SqlQueryText.Εһ() : sql &= ab.SqlQueryText.Εө()

            ' Εҝ and ΕҢ close the statement here, as they do in every overload.
            sql &= ab.SqlQueryText.Εҝ() : sql &= ab.SqlQueryText.ΕҢ()


            Try
                _command.Parameters.Clear()

                ' Eleven parameters are bound here: number, Title, seven widths and two heights.
                _command.Parameters.Add(ab.SqlQueryText.ctp(), System.Data.DbType.Int16).Value = number

                _command.Parameters.Add(ab.SqlQueryText.Ύџ(), System.Data.DbType.String).Value = data.Title

                _command.Parameters.Add(ab.SqlQueryText.ΕҮ(), System.Data.DbType.Double).Value = data.WakuWidth1
                _command.Parameters.Add(ab.SqlQueryText.Εү(), System.Data.DbType.Double).Value = data.WakuWidth2
                _command.Parameters.Add(ab.SqlQueryText.ΕҰ(), System.Data.DbType.Double).Value = data.WakuWidth3
                _command.Parameters.Add(ab.SqlQueryText.Εұ(), System.Data.DbType.Double).Value = data.WakuWidth4
                _command.Parameters.Add(ab.SqlQueryText.ΕҲ(), System.Data.DbType.Double).Value = data.WakuWidth5
                _command.Parameters.Add(ab.SqlQueryText.ΕӘ(), System.Data.DbType.Double).Value = data.WakuWidth6
                _command.Parameters.Add(ab.SqlQueryText.hyz(), System.Data.DbType.Double).Value = data.WakuWidth7
                _command.Parameters.Add(ab.SqlQueryText.Εҳ(), System.Data.DbType.Double).Value = data.WakuHeight1
                _command.Parameters.Add(ab.SqlQueryText.ΕҸ(), System.Data.DbType.Double).Value = data.WakuHeight2

                _command.CommandText = sql

                ' The command runs on the connection already held by _command.
                ret = _command.ExecuteNonQuery

                If ret > 0 Then ret = 0
            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message()
                ret = 10000  '原因不明のエラー
            End Try

            result = ret
        End If
        SaveMojiList = result
    End Function

    '文字リスト枠情報の書き込み
    Private Function SaveMojiList(ByVal number As Integer, ByVal data As FileFormat.EstMojiListCJJxStructure, ByVal systemFlag As Boolean) As Integer
        ' The status variables are handled the same way as in the other overloads.
        Dim result, ret As Integer
        ret = 0

        Dim sql, tableName As String

        ' KubiOnOff is added here and only six widths are written.
        If systemFlag Then tableName = ab.SqlQueryText.ΐБ() Else tableName = ab.SqlQueryText.Εҹ()

        If data Is Nothing Then
            result = ret
        Else

            sql = ab.SqlQueryText.cta() & tableName & ab.SqlQueryText.ctb()
            ' Εњ is the flag fragment for KubiOnOff, and it is shared with the GJJx overload.
            sql &= ab.SqlQueryText.Γц() : sql &= ab.SqlQueryText.Ύώ() : sql &= ab.SqlQueryText.Εњ()

            sql &= ab.SqlQueryText.Εћ() : sql &= ab.SqlQueryText.Εќ() : sql &= ab.SqlQueryText.Εў() : sql &= ab.SqlQueryText.Εџ() : sql &= ab.SqlQueryText.ΕҐ()
            ' With six widths, only ΕҺ of the sixth-and-seventh-width pair is present; ΕӨ is left
            ' out.
            sql &= ab.SqlQueryText.ΕҺ()

            sql &= ab.SqlQueryText.Εґ() : sql &= ab.SqlQueryText.ΕҒ()
            sql &= ab.SqlQueryText.cti() : sql &= ab.SqlQueryText.Γј() : sql &= ab.SqlQueryText.ΎЯ()

            ' Εғ is the second KubiOnOff fragment and occupies the slot used by hzk and hzd
            ' elsewhere.
            sql &= ab.SqlQueryText.Εғ()

            sql &= ab.SqlQueryText.ΕҖ() : sql &= ab.SqlQueryText.Εҗ() : sql &= ab.SqlQueryText.ΕҚ() : sql &= ab.SqlQueryText.Εқ() : sql &= ab.SqlQueryText.ΕҜ()
            ' Εһ matches the sixth width, and Εө is absent because WakuWidth7 is not bound.
            sql &= ab.SqlQueryText.Εһ() : sql &= ab.SqlQueryText.Εҝ() : sql &= ab.SqlQueryText.ΕҢ()


            Try
                _command.Parameters.Clear()

                _command.Parameters.Add(ab.SqlQueryText.ctp(), System.Data.DbType.Int16).Value = number

                _command.Parameters.Add(ab.SqlQueryText.Ύџ(), System.Data.DbType.String).Value = data.Title

                ' KubiOnOff is bound as Int16, following the other flag fields.
                _command.Parameters.Add(ab.SqlQueryText.Εң(), System.Data.DbType.Int16).Value = data.KubiOnOff

                _command.Parameters.Add(ab.SqlQueryText.ΕҮ(), System.Data.DbType.Double).Value = data.WakuWidth1
                _command.Parameters.Add(ab.SqlQueryText.Εү(), System.Data.DbType.Double).Value = data.WakuWidth2
                _command.Parameters.Add(ab.SqlQueryText.ΕҰ(), System.Data.DbType.Double).Value = data.WakuWidth3
                _command.Parameters.Add(ab.SqlQueryText.Εұ(), System.Data.DbType.Double).Value = data.WakuWidth4
                _command.Parameters.Add(ab.SqlQueryText.ΕҲ(), System.Data.DbType.Double).Value = data.WakuWidth5
                _command.Parameters.Add(ab.SqlQueryText.ΕӘ(), System.Data.DbType.Double).Value = data.WakuWidth6
                _command.Parameters.Add(ab.SqlQueryText.Εҳ(), System.Data.DbType.Double).Value = data.WakuHeight1
                _command.Parameters.Add(ab.SqlQueryText.ΕҸ(), System.Data.DbType.Double).Value = data.WakuHeight2

                _command.CommandText = sql

                ' Failure handling follows the same mapping as above, with SQLite codes passed
                ' through and other failures returned as 10000.
                ret = _command.ExecuteNonQuery

                If ret > 0 Then ret = 0
            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message()
                ret = 10000  '原因不明のエラー
            End Try

            result = ret
        End If
        SaveMojiList = result
    End Function

    '文字リスト枠情報の書き込み
    Private Function SaveMojiList(ByVal number As Integer, ByVal data As FileFormat.EstMojiListGJJxStructure, ByVal systemFlag As Boolean) As Integer
        ' These are the same status variables with the same starting value.
        Dim result, ret As Integer
        ret = 0

        Dim sql, tableName As String

        ' Same layout as the previous overload but with five widths.
        If systemFlag Then tableName = ab.SqlQueryText.ΐВ() Else tableName = ab.SqlQueryText.Εљ()

        If data Is Nothing Then
            result = ret
        Else

            sql = ab.SqlQueryText.cta() & tableName & ab.SqlQueryText.ctb()
            sql &= ab.SqlQueryText.Γц() : sql &= ab.SqlQueryText.Ύώ() : sql &= ab.SqlQueryText.Εњ()

            ' With five widths, the group stops at the five common fragments, and neither ΕҺ nor
            ' ΕӨ appears.
            sql &= ab.SqlQueryText.Εћ() : sql &= ab.SqlQueryText.Εќ() : sql &= ab.SqlQueryText.Εў() : sql &= ab.SqlQueryText.Εџ() : sql &= ab.SqlQueryText.ΕҐ()

            sql &= ab.SqlQueryText.Εґ() : sql &= ab.SqlQueryText.ΕҒ()
            sql &= ab.SqlQueryText.cti() : sql &= ab.SqlQueryText.Γј() : sql &= ab.SqlQueryText.ΎЯ()

            sql &= ab.SqlQueryText.Εғ()

            ' The later group likewise has only the five common fragments before the closing Εҝ
            ' and ΕҢ.
            sql &= ab.SqlQueryText.ΕҖ() : sql &= ab.SqlQueryText.Εҗ() : sql &= ab.SqlQueryText.ΕҚ() : sql &= ab.SqlQueryText.Εқ() : sql &= ab.SqlQueryText.ΕҜ() : sql &= ab.SqlQueryText.Εҝ() : sql &= ab.SqlQueryText.ΕҢ()


            Try
                _command.Parameters.Clear()

                _command.Parameters.Add(ab.SqlQueryText.ctp(), System.Data.DbType.Int16).Value = number

                _command.Parameters.Add(ab.SqlQueryText.Ύџ(), System.Data.DbType.String).Value = data.Title

                ' KubiOnOff uses the same parameter name as in the CJJx overload, so both
                ' statements must carry that name.
                _command.Parameters.Add(ab.SqlQueryText.Εң(), System.Data.DbType.Int16).Value = data.KubiOnOff

                _command.Parameters.Add(ab.SqlQueryText.ΕҮ(), System.Data.DbType.Double).Value = data.WakuWidth1
                _command.Parameters.Add(ab.SqlQueryText.Εү(), System.Data.DbType.Double).Value = data.WakuWidth2
                _command.Parameters.Add(ab.SqlQueryText.ΕҰ(), System.Data.DbType.Double).Value = data.WakuWidth3
                _command.Parameters.Add(ab.SqlQueryText.Εұ(), System.Data.DbType.Double).Value = data.WakuWidth4
                _command.Parameters.Add(ab.SqlQueryText.ΕҲ(), System.Data.DbType.Double).Value = data.WakuWidth5
                _command.Parameters.Add(ab.SqlQueryText.Εҳ(), System.Data.DbType.Double).Value = data.WakuHeight1
                _command.Parameters.Add(ab.SqlQueryText.ΕҸ(), System.Data.DbType.Double).Value = data.WakuHeight2

                _command.CommandText = sql

                ' This overload returns the same status values as the others.
                ret = _command.ExecuteNonQuery

                If ret > 0 Then ret = 0
            Catch ex As SQLiteException
                ret = ex.ErrorCode
            Catch ex As Exception
                _lastErrorMessage = ex.Message()
                ret = 10000  '原因不明のエラー
            End Try

            result = ret
        End If
        SaveMojiList = result
    End Function

    '解析証明書　用紙情報の読み出し
    Public Function ReadEstPaper(ByRef ePaper As FileFormat.EstPaperxStructure, Optional ByVal SystemFlag As Boolean = False) As Integer
        ' i indexes the reader's columns from 0 to FieldCount − 1.
        Dim i As Integer                                                '汎用カウント変数
        Dim ret As Integer                                              '戻り値

        Dim sql As String                                               'SQL文格納用
        Dim reader As SQLiteDataReader = Nothing                       'SQLiteDataReader

        Dim tableName As String                                         '文字列操作用
        ' This holds the fallback structure that replaces ePaper whenever the table is empty or
        ' the read fails.
        Dim defaultPaper As FileFormat.EstPaperxStructure               '構造体

        ' Defaults are fetched up front so that every failure path falls back to the same values.
        defaultPaper = DefaultDataSet.jye()

        ' Only the system table triggers the DBname switch that follows.
        If SystemFlag Then
            tableName = ab.SqlQueryText.ΕФ()
        Else
            tableName = ab.SqlQueryText.ΕЧ()

        End If

        ' For the system table the file name is switched to BasicTool.TableFile when DBname is
        ' empty or lacks the expected fragment; the change stays in DBname for later calls.
        If SystemFlag AndAlso (DBname = "" Or Not DBname.Contains(ab.SqlQueryText.hof())) Then
            DBname = BasicTool.TableFile
        End If


        ' Each Open under AutoAccess is matched by a Close on every exit, including the early
        ' return below.
        If AutoAccess Then Open()                                                               'データベース接続処理




        ' The count is taken before reading, so an empty table can hand back defaults without
        ' opening a reader.
        Dim n As Integer = GetRecordNumber(tableName, "")

        ' An empty table is not treated as an error: defaults are returned with 0, and _succeeded
        ' keeps its previous value.
        If n < 1 Then
            ' Closing here keeps the AutoAccess Open matched on the early exit.
            If AutoAccess Then Close()                                      'データベース切断処理

            ePaper = defaultPaper

            ' Because the early exit skips the Try block, neither _lastErrorMessage nor _succeeded
            ' is touched when the table is empty.
            ReadEstPaper = 0        'エラーではないが、１件も保存されていない場合は、明示的に0を返す

            Exit Function
        End If


        ' Nothing is appended after tableName, so the statement takes no per-call values and every
        ' row of the table is returned.
        sql = ab.SqlQueryText.fsf() & tableName

        Try

            ' Only the text of the shared command is replaced here.
            _command.CommandText = sql
            reader = _command.ExecuteReader


            ' n is reused as the count of rows actually read, which is checked after the loop.
            n = 0

            Do
                reader.Read()

                ' n counts rows taken from the reader, and the n = 0 check after the loop uses it.
                If Not reader.HasRows Then Exit Do

                n += 1


                ' Each row overwrites the fields it holds, so with several rows the last one wins.
                ' Example: margins 10 then 15 leave 15.
                For i = 0 To reader.FieldCount - 1
                    ' A NULL column is skipped, so that field keeps whatever ePaper held on entry
                    ' rather than the default.
                    If Not reader.IsDBNull(i) Then
                        ' Fields are matched by column name rather than by position, so the column
                        ' order in the table does not affect the result.
                        Dim fieldName As String = reader.GetName(i)

                        Select Case fieldName
                            Case ab.SqlQueryText.Εю()
                                ' CBool and CInt throw on values they cannot convert; that lands
                                ' in the generic catch, and the whole structure reverts to the
                                ' defaults.
                                ePaper.PaperLandscape = CBool(reader(ab.SqlQueryText.Εю()))
                            Case ab.SqlQueryText.Εя()
                                ' CInt rounds halves to the nearest even number; a stored 12.5
                                ' gives 12 and a stored 13.5 gives 14.
                                ePaper.PaperSizeType = CInt(reader(ab.SqlQueryText.Εя()))
                            Case ab.SqlQueryText.Εё()
                                ePaper.PaperSizeW = CInt(reader(ab.SqlQueryText.Εё()))
                            Case ab.SqlQueryText.Εђ()
                                ePaper.PaperSizeH = CInt(reader(ab.SqlQueryText.Εђ()))
                            Case ab.SqlQueryText.Εѓ()
                                ' The margins are converted with CInt in the same way, so
                                ' fractional values stored in the table are rounded and not
                                ' truncated.
                                ePaper.PaperMarginU = CInt(reader(ab.SqlQueryText.Εѓ()))
                            Case ab.SqlQueryText.Εє()
                                ePaper.PaperMarginD = CInt(reader(ab.SqlQueryText.Εє()))
                            Case ab.SqlQueryText.Εѕ()
                                ePaper.PaperMarginL = CInt(reader(ab.SqlQueryText.Εѕ()))
                            Case ab.SqlQueryText.Εі()
                                ePaper.PaperMarginR = CInt(reader(ab.SqlQueryText.Εі()))
                            Case ab.SqlQueryText.Εї()
                                ' CBool turns any nonzero number into True and 0 into False; a
                                ' stored 2 gives True.
                                ePaper.PaperAlignmentH = CBool(reader(ab.SqlQueryText.Εї()))
                            Case ab.SqlQueryText.Εј()
                                ePaper.PaperAlignmentV = CBool(reader(ab.SqlQueryText.Εј()))
                            ' Columns not listed are ignored, so extra columns in the table leave
                            ' the result unchanged.
                            Case Else
                        End Select
                    End If
                Next
            Loop

            ' Closing here, before the status is decided, lets the Finally block skip the reader
            ' because IsClosed is already true.
            reader.Close()


            ' 10000 here shares the code used for unexpected errors, but _lastErrorMessage is not
            ' set for it.
            If n = 0 Then  '読み込みは行われたが該当データ無し
                ret = 10000 'エラー番号　E10000
            Else
                ret = 0   '読み込み成功時には0を返す
            End If

        Catch ex As SQLiteException
            ' On this path _lastErrorMessage keeps its earlier text, just as in SaveMojiList.
            ret = ex.ErrorCode
        Catch ex As Exception
            _lastErrorMessage = ex.Message()
            ret = 10000  '原因不明のエラー
        Finally
            ' This Finally runs on every path through the Try, so a reader left open by an
            ' exception is still closed.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()
        End Try

        ' A failure replaces ePaper as a whole, while a success leaves every field that had no
        ' column or held NULL with the caller's incoming value.
        If ret <> 0 Then
            ' Values already read before a failure are discarded in favour of the defaults.
            ePaper = defaultPaper

            ' This method only ever sets _succeeded to False; a successful read does not set it
            ' back to True.
            _succeeded = False
        End If


        ' This Close pairs with the Open at the start and runs after the Try on both the success
        ' and failure paths.
        If AutoAccess Then Close()

        ' The result is 0 for a successful read or an empty table, a SQLite code, or 10000, and on
        ' any nonzero result ePaper holds the defaults.
        ReadEstPaper = ret
    End Function
End Class
