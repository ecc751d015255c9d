' Saves several file-format structures as rows in SQLite tables through the class's shared
' _command object. Each method picks one of two table names by its isPrimary flag and keys every
' row to the supplied parentId. SaveCtrlxStructures writes one row per element of a 1-based array,
' then passes the same element to SaveCtrlxStructure for a wide companion row, stopping at the
' first non-zero status. SaveNamexStructure writes one row, and SaveKouzaiStructures writes one
' row per array element. Each method returns 0 on success, the SQLite error code on a database
' exception, or 10000 otherwise.
Imports SCLib4.ABWifeStaticLib

Partial Public Class DB

    ''' <summary>
    ''' Writes one row per array element and, right after it, the element's detail row through
    ''' SaveCtrlxStructure, using the same parentId and index pair for both. The returned status is
    ''' the detail save's result for the last element handled, so a failure in either statement ends
    ''' the loop with a non-zero result.
    ''' </summary>
    Private Function SaveCtrlxStructures(ByVal parentId As Integer, ByVal items() As FileFormat.ScadTekkinCtrlxStructure, ByVal isPrimary As Boolean) As Integer
        Dim result As Integer
        Dim status As Integer = 0
        Dim tableName As String = ""
        Dim sql As String = ""

        ' A missing array is not an error: the method returns 0 and touches no table.
        If items Is Nothing Then
            result = status
            Return result
        End If
        ' The arrays are used 1-based, so slot 0 is never saved; an upper bound of 0 means only
        ' that unused slot exists and is treated as empty, again returning 0.
        If UBound(items) = 0 Then
            result = status
            Return result
        End If

        ' True selects the dkc table and False the dkd table; the statement text is otherwise
        ' identical for both.
        If isPrimary = True Then
            tableName = Queries.SqlQueryText.dkc
        Else
            tableName = Queries.SqlQueryText.dkd
        End If

        ' The statement is built once, with the chosen table name placed between the cta and ctb
        ' fragments, and reused for every element; only the parameter values change per row.
        sql = Queries.SqlQueryText.cta & tableName & Queries.SqlQueryText.ctb
        sql += Queries.SqlQueryText.ctc
        sql += Queries.SqlQueryText.cuw
        sql += Queries.SqlQueryText.cvn
        sql += Queries.SqlQueryText.dke
        sql += Queries.SqlQueryText.cti
        sql += Queries.SqlQueryText.ctj
        sql += Queries.SqlQueryText.cvb
        sql += Queries.SqlQueryText.cvq
        sql += Queries.SqlQueryText.dkf

        Try
            Dim lastIndex As Integer
            Dim index As Integer
            ' For example, an array with upper bound 3 saves elements 1, 2 and 3, and binds row
            ' numbers 1, 2 and 3.
            lastIndex = UBound(items)
            For index = 1 To lastIndex
                ' Clearing is required on every pass because SaveCtrlxStructure reuses the same
                ' command and leaves its own parameters behind.
                _command.Parameters.Clear()

                _command.Parameters.Add(Queries.SqlQueryText.ctp, System.Data.DbType.Int32).Value = parentId
                ' The loop index is stored as the row number, and SaveCtrlxStructure receives the
                ' same value so its row can be matched to this one.
                _command.Parameters.Add(Queries.SqlQueryText.cvg, System.Data.DbType.Int32).Value = index
                _command.Parameters.Add(Queries.SqlQueryText.cvt, System.Data.DbType.String).Value = items(index).TableName
                _command.Parameters.Add(Queries.SqlQueryText.cvu, System.Data.DbType.String).Value = items(index).UseFlag

                ' CommandText is set inside the loop, not once before it, because the nested
                ' SaveCtrlxStructure call replaces it with its own statement.
                _command.CommandText = sql
                status = _command.ExecuteNonQuery()
                ' A zero or positive affected-row count becomes 0; a negative return value passes
                ' through unchanged, but it is overwritten by the next line anyway.
                If status > 0 Then status = 0

                status = SaveCtrlxStructure(parentId, index, items(index), isPrimary)
                ' Any non-zero detail result stops the loop, so later elements are not written,
                ' and rows already written are not rolled back here.
                If status <> 0 Then Exit For
            Next

        Catch e As System.Data.SQLite.SQLiteException
            ' The SQLite error code becomes the return value; no message is stored in
            ' _lastErrorMessage for this case.
            status = e.ErrorCode
        Catch ex As Exception
            ' Any other exception, such as a null element in the array, lands here; its message is
            ' kept and the fixed code 10000 is returned.
            Me._lastErrorMessage = ex.Message
            status = 10000
        End Try

        result = status
        Return result
    End Function

    ''' <summary>
    ''' Writes one wide row for a single element. It binds parentId and rowNo, then five values for
    ''' each of the eleven members D10 through D41: MarkNo and CircleNum as Int32, and OutSize,
    ''' InSize and MoveDist as Double. That makes 57 parameters in all, whose names must match the
    ''' placeholders in the assembled text.
    ''' </summary>
    Private Function SaveCtrlxStructure(ByVal parentId As Integer, ByVal rowNo As Integer, ByVal ctrl As FileFormat.ScadTekkinCtrlxStructure, ByVal isPrimary As Boolean) As Integer
        Dim result As Integer
        Dim status As Integer = 0
        Dim tableName As String = ""
        Dim sql As String = ""

        ' A Nothing element returns 0 without writing, so the caller's loop goes on to the next
        ' element.
        If ctrl Is Nothing Then
            result = status
            Return result
        End If

        ' True selects the ddt table and False the ddu table.
        If isPrimary = True Then
            tableName = Queries.SqlQueryText.ddt
        Else
            tableName = Queries.SqlQueryText.ddu
        End If

        ' The column and placeholder fragments are appended in a fixed order; adding or removing a
        ' field means changing this text and the parameter list below together.
        sql = Queries.SqlQueryText.cta & tableName & Queries.SqlQueryText.ctb
        sql += Queries.SqlQueryText.ctc
        sql += Queries.SqlQueryText.cuw
        sql += Queries.SqlQueryText.ddv
        sql += Queries.SqlQueryText.ddw
        sql += Queries.SqlQueryText.ddx
        sql += Queries.SqlQueryText.ddy
        sql += Queries.SqlQueryText.ddz
        sql += Queries.SqlQueryText.dea
        sql += Queries.SqlQueryText.deb
        sql += Queries.SqlQueryText.dec
        sql += Queries.SqlQueryText.ded
        sql += Queries.SqlQueryText.dee
        sql += Queries.SqlQueryText.def
        sql += Queries.SqlQueryText.deg
        sql += Queries.SqlQueryText.deh
        sql += Queries.SqlQueryText.dei
        sql += Queries.SqlQueryText.dej
        sql += Queries.SqlQueryText.dek
        sql += Queries.SqlQueryText.del
        sql += Queries.SqlQueryText.dem
        sql += Queries.SqlQueryText.den
        sql += Queries.SqlQueryText.deo
        sql += Queries.SqlQueryText.dep
        sql += Queries.SqlQueryText.deq
        sql += Queries.SqlQueryText.der
        sql += Queries.SqlQueryText.des
        sql += Queries.SqlQueryText.det
        sql += Queries.SqlQueryText.deu
        sql += Queries.SqlQueryText.dev
        sql += Queries.SqlQueryText.dew
        sql += Queries.SqlQueryText.dex
        sql += Queries.SqlQueryText.dey
        sql += Queries.SqlQueryText.dez
        sql += Queries.SqlQueryText.dfa
        sql += Queries.SqlQueryText.dfb
        sql += Queries.SqlQueryText.dfc
        sql += Queries.SqlQueryText.dfd
        sql += Queries.SqlQueryText.dfe
        sql += Queries.SqlQueryText.dff
        sql += Queries.SqlQueryText.dfg
        sql += Queries.SqlQueryText.dfh
        sql += Queries.SqlQueryText.dfi
        sql += Queries.SqlQueryText.dfj
        sql += Queries.SqlQueryText.dfk
        sql += Queries.SqlQueryText.dfl
        sql += Queries.SqlQueryText.dfm
        sql += Queries.SqlQueryText.dfn
        sql += Queries.SqlQueryText.dfo
        sql += Queries.SqlQueryText.dfp
        sql += Queries.SqlQueryText.dfq
        sql += Queries.SqlQueryText.dfr
        sql += Queries.SqlQueryText.dfs
        sql += Queries.SqlQueryText.dft
        sql += Queries.SqlQueryText.dfu
        sql += Queries.SqlQueryText.dfv
        sql += Queries.SqlQueryText.dfw
        sql += Queries.SqlQueryText.dfx
        sql += Queries.SqlQueryText.cti
        sql += Queries.SqlQueryText.ctj
        sql += Queries.SqlQueryText.cvb
        sql += Queries.SqlQueryText.dfy
        sql += Queries.SqlQueryText.dfz
        sql += Queries.SqlQueryText.dga
        sql += Queries.SqlQueryText.dgb
        sql += Queries.SqlQueryText.dgc
        sql += Queries.SqlQueryText.dgd
        sql += Queries.SqlQueryText.dge
        sql += Queries.SqlQueryText.dgf
        sql += Queries.SqlQueryText.dgg
        sql += Queries.SqlQueryText.dgh
        sql += Queries.SqlQueryText.dgi
        sql += Queries.SqlQueryText.dgj
        sql += Queries.SqlQueryText.dgk
        sql += Queries.SqlQueryText.dgl
        sql += Queries.SqlQueryText.dgm
        sql += Queries.SqlQueryText.dgn
        sql += Queries.SqlQueryText.dgo
        sql += Queries.SqlQueryText.dgp
        sql += Queries.SqlQueryText.dgq
        sql += Queries.SqlQueryText.dgr
        sql += Queries.SqlQueryText.dgs
        sql += Queries.SqlQueryText.dgt
        sql += Queries.SqlQueryText.dgu
        sql += Queries.SqlQueryText.dgv
        sql += Queries.SqlQueryText.dgw
        sql += Queries.SqlQueryText.jzo
        sql += Queries.SqlQueryText.dgx
        sql += Queries.SqlQueryText.dgy
        sql += Queries.SqlQueryText.dgz
        sql += Queries.SqlQueryText.dha
        sql += Queries.SqlQueryText.dhb
        sql += Queries.SqlQueryText.dhc
        sql += Queries.SqlQueryText.dhd
        sql += Queries.SqlQueryText.dhe
        sql += Queries.SqlQueryText.dhf
        sql += Queries.SqlQueryText.dhg
        sql += Queries.SqlQueryText.dhh
        sql += Queries.SqlQueryText.dhi
        sql += Queries.SqlQueryText.dhj
        sql += Queries.SqlQueryText.dhk
        sql += Queries.SqlQueryText.dhl
        sql += Queries.SqlQueryText.dhm
        sql += Queries.SqlQueryText.dhn
        sql += Queries.SqlQueryText.dho
        sql += Queries.SqlQueryText.dhp
        sql += Queries.SqlQueryText.dhq
        sql += Queries.SqlQueryText.dhr
        sql += Queries.SqlQueryText.dhs
        sql += Queries.SqlQueryText.dht
        sql += Queries.SqlQueryText.dhu
        sql += Queries.SqlQueryText.dhv
        sql += Queries.SqlQueryText.dhw
        sql += Queries.SqlQueryText.dhx
        sql += Queries.SqlQueryText.dhy
        sql += Queries.SqlQueryText.dhz

        Try
            ' Clearing drops any parameters left by an earlier statement on the shared command,
            ' including those bound by SaveCtrlxStructures.
            _command.Parameters.Clear()

            _command.Parameters.Add(Queries.SqlQueryText.ctp, System.Data.DbType.Int32).Value = parentId
            _command.Parameters.Add(Queries.SqlQueryText.cvg, System.Data.DbType.Int32).Value = rowNo
            ' Each member group binds its five values in the same order, and only the parameter
            ' names differ between groups.
            _command.Parameters.Add(Queries.SqlQueryText.dia, System.Data.DbType.Int32).Value = ctrl.D10.MarkNo
            _command.Parameters.Add(Queries.SqlQueryText.dib, System.Data.DbType.Double).Value = ctrl.D10.OutSize
            _command.Parameters.Add(Queries.SqlQueryText.jzp, System.Data.DbType.Double).Value = ctrl.D10.InSize
            _command.Parameters.Add(Queries.SqlQueryText.dic, System.Data.DbType.Double).Value = ctrl.D10.MoveDist
            _command.Parameters.Add(Queries.SqlQueryText.did, System.Data.DbType.Int32).Value = ctrl.D10.CircleNum
            _command.Parameters.Add(Queries.SqlQueryText.die, System.Data.DbType.Int32).Value = ctrl.D13.MarkNo
            _command.Parameters.Add(Queries.SqlQueryText.dif, System.Data.DbType.Double).Value = ctrl.D13.OutSize
            _command.Parameters.Add(Queries.SqlQueryText.dig, System.Data.DbType.Double).Value = ctrl.D13.InSize
            _command.Parameters.Add(Queries.SqlQueryText.dih, System.Data.DbType.Double).Value = ctrl.D13.MoveDist
            _command.Parameters.Add(Queries.SqlQueryText.dii, System.Data.DbType.Int32).Value = ctrl.D13.CircleNum
            _command.Parameters.Add(Queries.SqlQueryText.dij, System.Data.DbType.Int32).Value = ctrl.D16.MarkNo
            _command.Parameters.Add(Queries.SqlQueryText.dik, System.Data.DbType.Double).Value = ctrl.D16.OutSize
            _command.Parameters.Add(Queries.SqlQueryText.dil, System.Data.DbType.Double).Value = ctrl.D16.InSize
            _command.Parameters.Add(Queries.SqlQueryText.dim, System.Data.DbType.Double).Value = ctrl.D16.MoveDist
            _command.Parameters.Add(Queries.SqlQueryText.din, System.Data.DbType.Int32).Value = ctrl.D16.CircleNum
            _command.Parameters.Add(Queries.SqlQueryText.dio, System.Data.DbType.Int32).Value = ctrl.D19.MarkNo
            _command.Parameters.Add(Queries.SqlQueryText.dip, System.Data.DbType.Double).Value = ctrl.D19.OutSize
            _command.Parameters.Add(Queries.SqlQueryText.diq, System.Data.DbType.Double).Value = ctrl.D19.InSize
            _command.Parameters.Add(Queries.SqlQueryText.dir, System.Data.DbType.Double).Value = ctrl.D19.MoveDist
            _command.Parameters.Add(Queries.SqlQueryText.dis, System.Data.DbType.Int32).Value = ctrl.D19.CircleNum
            _command.Parameters.Add(Queries.SqlQueryText.dit, System.Data.DbType.Int32).Value = ctrl.D22.MarkNo
            _command.Parameters.Add(Queries.SqlQueryText.diu, System.Data.DbType.Double).Value = ctrl.D22.OutSize
            _command.Parameters.Add(Queries.SqlQueryText.div, System.Data.DbType.Double).Value = ctrl.D22.InSize
            _command.Parameters.Add(Queries.SqlQueryText.diw, System.Data.DbType.Double).Value = ctrl.D22.MoveDist
            _command.Parameters.Add(Queries.SqlQueryText.dix, System.Data.DbType.Int32).Value = ctrl.D22.CircleNum
            _command.Parameters.Add(Queries.SqlQueryText.diy, System.Data.DbType.Int32).Value = ctrl.D25.MarkNo
            _command.Parameters.Add(Queries.SqlQueryText.diz, System.Data.DbType.Double).Value = ctrl.D25.OutSize
            _command.Parameters.Add(Queries.SqlQueryText.dja, System.Data.DbType.Double).Value = ctrl.D25.InSize
            _command.Parameters.Add(Queries.SqlQueryText.djb, System.Data.DbType.Double).Value = ctrl.D25.MoveDist
            _command.Parameters.Add(Queries.SqlQueryText.djc, System.Data.DbType.Int32).Value = ctrl.D25.CircleNum
            _command.Parameters.Add(Queries.SqlQueryText.djd, System.Data.DbType.Int32).Value = ctrl.D29.MarkNo
            _command.Parameters.Add(Queries.SqlQueryText.dje, System.Data.DbType.Double).Value = ctrl.D29.OutSize
            _command.Parameters.Add(Queries.SqlQueryText.djf, System.Data.DbType.Double).Value = ctrl.D29.InSize
            _command.Parameters.Add(Queries.SqlQueryText.djg, System.Data.DbType.Double).Value = ctrl.D29.MoveDist
            _command.Parameters.Add(Queries.SqlQueryText.djh, System.Data.DbType.Int32).Value = ctrl.D29.CircleNum
            _command.Parameters.Add(Queries.SqlQueryText.dji, System.Data.DbType.Int32).Value = ctrl.D32.MarkNo
            _command.Parameters.Add(Queries.SqlQueryText.djj, System.Data.DbType.Double).Value = ctrl.D32.OutSize
            _command.Parameters.Add(Queries.SqlQueryText.djk, System.Data.DbType.Double).Value = ctrl.D32.InSize
            _command.Parameters.Add(Queries.SqlQueryText.djl, System.Data.DbType.Double).Value = ctrl.D32.MoveDist
            _command.Parameters.Add(Queries.SqlQueryText.djm, System.Data.DbType.Int32).Value = ctrl.D32.CircleNum
            _command.Parameters.Add(Queries.SqlQueryText.djn, System.Data.DbType.Int32).Value = ctrl.D35.MarkNo
            _command.Parameters.Add(Queries.SqlQueryText.djo, System.Data.DbType.Double).Value = ctrl.D35.OutSize
            _command.Parameters.Add(Queries.SqlQueryText.djp, System.Data.DbType.Double).Value = ctrl.D35.InSize
            _command.Parameters.Add(Queries.SqlQueryText.djq, System.Data.DbType.Double).Value = ctrl.D35.MoveDist
            _command.Parameters.Add(Queries.SqlQueryText.djr, System.Data.DbType.Int32).Value = ctrl.D35.CircleNum
            _command.Parameters.Add(Queries.SqlQueryText.djs, System.Data.DbType.Int32).Value = ctrl.D38.MarkNo
            _command.Parameters.Add(Queries.SqlQueryText.djt, System.Data.DbType.Double).Value = ctrl.D38.OutSize
            _command.Parameters.Add(Queries.SqlQueryText.dju, System.Data.DbType.Double).Value = ctrl.D38.InSize
            _command.Parameters.Add(Queries.SqlQueryText.djv, System.Data.DbType.Double).Value = ctrl.D38.MoveDist
            _command.Parameters.Add(Queries.SqlQueryText.djw, System.Data.DbType.Int32).Value = ctrl.D38.CircleNum
            _command.Parameters.Add(Queries.SqlQueryText.djx, System.Data.DbType.Int32).Value = ctrl.D41.MarkNo
            _command.Parameters.Add(Queries.SqlQueryText.djy, System.Data.DbType.Double).Value = ctrl.D41.OutSize
            _command.Parameters.Add(Queries.SqlQueryText.djz, System.Data.DbType.Double).Value = ctrl.D41.InSize
            _command.Parameters.Add(Queries.SqlQueryText.dka, System.Data.DbType.Double).Value = ctrl.D41.MoveDist
            _command.Parameters.Add(Queries.SqlQueryText.dkb, System.Data.DbType.Int32).Value = ctrl.D41.CircleNum

            ' The command text is set only after every parameter is bound. If a member cannot be
            ' read, the general handler catches the exception before anything runs.
            _command.CommandText = sql
            status = _command.ExecuteNonQuery()
            ' As in the other methods, a non-negative affected-row count is folded to 0, which
            ' means success.
            If status > 0 Then status = 0

        Catch e As System.Data.SQLite.SQLiteException
            ' A database failure returns the SQLite error code without storing a message.
            status = e.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            status = 10000
        End Try

        result = status
        Return result
    End Function

    ''' <summary>
    ''' Writes a single row holding parentId and eleven strings, D10 through D41. These are the same
    ''' member names that SaveCtrlxStructure uses for its value groups.
    ''' </summary>
    Private Function SaveNamexStructure(ByVal parentId As Integer, ByVal names As FileFormat.ScadTekNamexStructure, ByVal isPrimary As Boolean) As Integer
        Dim result As Integer
        Dim status As Integer = 0
        Dim tableName As String = ""
        Dim sql As String = ""

        ' A missing structure returns 0 and writes nothing.
        If names Is Nothing Then
            result = status
            Return result
        End If

        ' True selects the dck table and False the dcl table.
        If isPrimary = True Then
            tableName = Queries.SqlQueryText.dck
        Else
            tableName = Queries.SqlQueryText.dcl
        End If

        ' Unlike the array savers, this statement has no row-number column; parentId alone
        ' identifies the row.
        sql = Queries.SqlQueryText.cta & tableName & Queries.SqlQueryText.ctb
        sql += Queries.SqlQueryText.ctc
        sql += Queries.SqlQueryText.dcm
        sql += Queries.SqlQueryText.dcn
        sql += Queries.SqlQueryText.dco
        sql += Queries.SqlQueryText.dcp
        sql += Queries.SqlQueryText.dcq
        sql += Queries.SqlQueryText.dcr
        sql += Queries.SqlQueryText.dcs
        sql += Queries.SqlQueryText.dct
        sql += Queries.SqlQueryText.dcu
        sql += Queries.SqlQueryText.dcv
        sql += Queries.SqlQueryText.dcw
        sql += Queries.SqlQueryText.cti
        sql += Queries.SqlQueryText.ctj
        sql += Queries.SqlQueryText.dcx
        sql += Queries.SqlQueryText.dcy
        sql += Queries.SqlQueryText.dcz
        sql += Queries.SqlQueryText.dda
        sql += Queries.SqlQueryText.ddb
        sql += Queries.SqlQueryText.ddc
        sql += Queries.SqlQueryText.ddd
        sql += Queries.SqlQueryText.dde
        sql += Queries.SqlQueryText.ddf
        sql += Queries.SqlQueryText.ddg
        sql += Queries.SqlQueryText.ddh

        Try
            _command.Parameters.Clear()

            _command.Parameters.Add(Queries.SqlQueryText.ctp, System.Data.DbType.Int32).Value = parentId
            ' Each string is bound as it stands, with no trimming or empty-string handling in this
            ' method.
            _command.Parameters.Add(Queries.SqlQueryText.ddi, System.Data.DbType.String).Value = names.D10
            _command.Parameters.Add(Queries.SqlQueryText.ddj, System.Data.DbType.String).Value = names.D13
            _command.Parameters.Add(Queries.SqlQueryText.ddk, System.Data.DbType.String).Value = names.D16
            _command.Parameters.Add(Queries.SqlQueryText.ddl, System.Data.DbType.String).Value = names.D19
            _command.Parameters.Add(Queries.SqlQueryText.ddm, System.Data.DbType.String).Value = names.D22
            _command.Parameters.Add(Queries.SqlQueryText.ddn, System.Data.DbType.String).Value = names.D25
            _command.Parameters.Add(Queries.SqlQueryText.ddo, System.Data.DbType.String).Value = names.D29
            _command.Parameters.Add(Queries.SqlQueryText.ddp, System.Data.DbType.String).Value = names.D32
            _command.Parameters.Add(Queries.SqlQueryText.ddq, System.Data.DbType.String).Value = names.D35
            _command.Parameters.Add(Queries.SqlQueryText.ddr, System.Data.DbType.String).Value = names.D38
            _command.Parameters.Add(Queries.SqlQueryText.dds, System.Data.DbType.String).Value = names.D41

            _command.CommandText = sql
            status = _command.ExecuteNonQuery()
            ' A zero or positive count becomes the 0 success code.
            If status > 0 Then status = 0

        Catch e As System.Data.SQLite.SQLiteException
            ' The SQLite error code is returned as is; other failures below yield 10000 and keep
            ' their message.
            status = e.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            status = 10000
        End Try

        result = status
        Return result
    End Function

    ''' <summary>
    ''' Writes one row per array element, from index 1 to the upper bound, into the table chosen by
    ''' isPrimary. Unlike SaveCtrlxStructures, no row number is bound and no detail row is written.
    ''' </summary>
    Private Function SaveKouzaiStructures(ByVal parentId As Integer, ByVal items() As FileFormat.ScadSKouzaixStructure, ByVal isPrimary As Boolean) As Integer
        Dim result As Integer
        Dim status As Integer = 0
        Dim tableName As String = ""
        Dim sql As String = ""

        ' A missing array returns 0 without touching the database.
        If items Is Nothing Then
            result = status
            Return result
        End If
        ' An upper bound of 0 leaves only the unused slot 0, so nothing is saved and 0 is
        ' returned.
        If UBound(items) = 0 Then
            result = status
            Return result
        End If

        ' True selects the dbh table and False the dbi table.
        If isPrimary = True Then
            tableName = Queries.SqlQueryText.dbh
        Else
            tableName = Queries.SqlQueryText.dbi
        End If

        ' The statement is assembled once and shared by every element of the loop.
        sql = Queries.SqlQueryText.cta & tableName & Queries.SqlQueryText.ctb
        sql += Queries.SqlQueryText.ctc
        sql += Queries.SqlQueryText.dbj
        sql += Queries.SqlQueryText.dbk
        sql += Queries.SqlQueryText.dbl
        sql += Queries.SqlQueryText.dbm
        sql += Queries.SqlQueryText.dbn
        sql += Queries.SqlQueryText.dbo
        sql += Queries.SqlQueryText.dbp
        sql += Queries.SqlQueryText.dbq
        sql += Queries.SqlQueryText.dbr
        sql += Queries.SqlQueryText.cti
        sql += Queries.SqlQueryText.ctj
        sql += Queries.SqlQueryText.dbs
        sql += Queries.SqlQueryText.dbt
        sql += Queries.SqlQueryText.dbu
        sql += Queries.SqlQueryText.dbv
        sql += Queries.SqlQueryText.dbw
        sql += Queries.SqlQueryText.dbx
        sql += Queries.SqlQueryText.dby
        sql += Queries.SqlQueryText.dbz
        sql += Queries.SqlQueryText.dca

        Try
            Dim lastIndex As Integer
            Dim index As Integer
            lastIndex = UBound(items)
            ' The loop has no early exit on a status value; only an exception stops it, leaving
            ' earlier rows written.
            For index = 1 To lastIndex
                _command.Parameters.Clear()

                _command.Parameters.Add(Queries.SqlQueryText.ctp, System.Data.DbType.Int32).Value = parentId
                ' Four text fields and four Int32 fields are bound per element after parentId,
                ' giving nine parameters each time.
                _command.Parameters.Add(Queries.SqlQueryText.dcb, System.Data.DbType.String).Value = items(index).SmarkSYM
                _command.Parameters.Add(Queries.SqlQueryText.dcc, System.Data.DbType.String).Value = items(index).Kozai
                _command.Parameters.Add(Queries.SqlQueryText.dcd, System.Data.DbType.Int32).Value = items(index).ListKindL
                _command.Parameters.Add(Queries.SqlQueryText.dce, System.Data.DbType.String).Value = items(index).ListTextL
                _command.Parameters.Add(Queries.SqlQueryText.dcf, System.Data.DbType.Int32).Value = items(index).ListKindR
                _command.Parameters.Add(Queries.SqlQueryText.dcg, System.Data.DbType.String).Value = items(index).ListTextR
                _command.Parameters.Add(Queries.SqlQueryText.dch, System.Data.DbType.Int32).Value = items(index).DrawKind
                _command.Parameters.Add(Queries.SqlQueryText.dci, System.Data.DbType.String).Value = items(index).DrawText
                _command.Parameters.Add(Queries.SqlQueryText.dcj, System.Data.DbType.Int32).Value = items(index).TokkiFlag

                _command.CommandText = sql
                status = _command.ExecuteNonQuery()
                ' The status is overwritten on every pass, so only the last row's result reaches
                ' the return value.
                If status > 0 Then status = 0
            Next

        Catch e As System.Data.SQLite.SQLiteException
            ' An exception here abandons the remaining elements and returns the SQLite error code.
            status = e.ErrorCode
        Catch ex As Exception
            Me._lastErrorMessage = ex.Message
            status = 10000
        End Try

        ' The result is 0 after a run with no exceptions, including when every element was saved.
        result = status
        Return result
    End Function

End Class
