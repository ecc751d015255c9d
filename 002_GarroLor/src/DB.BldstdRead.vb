' Reads rows from a SQLite table into a BLDSTDxStructure, and runs SQL scripts built by joining
' text fragments from Queries.SqlQueryText. ReadBLDSTD first checks the record count, then runs a
' query and takes three named columns from each row. It passes each row's values to SetFieldByKey,
' which fills the caller's structure. The two batch functions and InsertRecord join their
' fragments into one command text and run it with ExecuteNonQuery on the shared _command. Failures
' are reported through the return value, _succeeded and, for non-SQLite exceptions,
' _lastErrorMessage. Only ReadBLDSTD opens and closes the connection, and only when AutoAccess is
' True.
Option Explicit On


Imports System.Data.SQLite
Imports GarroLor.FileFormat

Partial Public Class DB

    '   *******************************************************************
    '   *******************************************************************
    '   定義情展：  2022/11/23
    '   直接アクセスモード = True
    '   間接アクセスモード = False
    '   *******************************************************************
    '   *******************************************************************

    '   *******************************************************************
    '   セットアップ情報ファイル情報取得関数
    '   BLDSETファイルを読込む
    '   返値：　正常=0 , 異常=1
    '   *******************************************************************
    Function ReadBLDSTD(ByRef rdata As BLDSTDxStructure) As Integer

        ' Return code: 0 on success or when there is nothing to read, the SQLiteException
        ' ErrorCode for database errors, and 10000 for any other exception.
        Dim wErr As Integer = 0
        Dim csr As SQLiteDataReader = Nothing
        Dim wcol As Integer
        ' These are declared outside the row loop and cleared at the start of each row, so a NULL
        ' column goes to SetFieldByKey as an empty string for the current row.
        Dim wWND As String = ""
        Dim wSYM As String = ""
        Dim wTIT As String = ""
        ' rdata is replaced before any early return or error, so the caller always gets a new
        ' structure, which is empty when no row is read.
        rdata = New BLDSTDxStructure

        ' With AutoAccess True the method opens the connection and closes it itself. Otherwise the
        ' caller must have opened it first.
        If Me.AutoAccess = True Then Me.Open()

        '-----------------------------------------------------------------------
        'SQLデータ件数取得
        '-----------------------------------------------------------------------
        If GetRecordNumber(Queries.SqlQueryText.TBNAME01(), "") < 1 Then
            ' A count of zero or below ends the method with success. The connection is closed the
            ' same way as on the normal path, and the query is never run.
            If Me.AutoAccess = True Then Me.Close()
            Return 0
        End If

        Dim cmd = Queries.SqlQueryText.CMD01()

        Try

            _command.CommandText = cmd

            'SQLクエリー開始（データ取得）
            csr = _command.ExecuteReader()

            'データ取得成功の場合は読み込み開始
            Do
                ' Read returning False ends the loop, so an empty result set leaves rdata as it
                ' was freshly created.
                If Not csr.Read() Then
                    Exit Do
                End If
                wWND = ""
                wSYM = ""
                wTIT = ""

                ' Columns are matched by name, not by position, so their order in the query does
                ' not matter. Columns other than the three field names are ignored.
                For wcol = 0 To csr.FieldCount - 1
                    If csr.IsDBNull(wcol) = False Then
                        Select Case csr.GetName(wcol)

                            Case Queries.SqlQueryText.FLDNAME01()
                                ' The value from the reader is an Object and is converted to
                                ' String by implicit conversion on assignment.
                                wWND = csr(Queries.SqlQueryText.FLDNAME01())
                            Case Queries.SqlQueryText.FLDNAME02()
                                wSYM = csr(Queries.SqlQueryText.FLDNAME02())
                            Case Queries.SqlQueryText.FLDNAME03()
                                wTIT = csr(Queries.SqlQueryText.FLDNAME03())

                        End Select
                    End If
                Next

                '1レコード読込後にクラスへ転送
                SetFieldByKey(wWND, wSYM, wTIT, rdata)

            Loop
            ' This closes the reader on the normal path. The Finally block then skips it because
            ' IsClosed is already True.
            csr.Close()

        Catch ex As SQLiteException

            ' Only the error code is kept here. _lastErrorMessage is not updated for SQLite
            ' errors.
            wErr = ex.ErrorCode
            _succeeded = False
        Catch ex As Exception     'その他のExceptionの場合処理(.NET FrameWork側のエラー)      
            _lastErrorMessage = ex.Message
            ' 10000 lets callers tell a non-SQLite failure apart from a SQLite error code.
            wErr = 10000
            _succeeded = False

        Finally
            ' csr is still Nothing if ExecuteReader threw, hence the null check before closing.
            If csr IsNot Nothing AndAlso Not csr.IsClosed Then csr.Close()
        End Try

        ' This runs after the Try block, so an auto-opened connection is closed on success and on
        ' every caught error.
        If Me.AutoAccess = True Then Me.Close()


        Return wErr

    End Function

    '  ***************************************************************************************
    Private Function ExecuteCoreBatch() As Boolean

        ' True means success here. It becomes False only when an exception is thrown; a negative
        ' result from ExecuteNonQuery still returns True.
        Dim wErr As Boolean = True
        Dim wCmd As String = ""

        ' The fragments are joined in the order written into a single command text that runs in
        ' one ExecuteNonQuery call.
        wCmd = Queries.SqlQueryText.DLT()
        wCmd &= Queries.SqlQueryText.DLT1()
        wCmd &= Queries.SqlQueryText.DLT2()
        wCmd &= Queries.SqlQueryText.DLT3()
        wCmd &= Queries.SqlQueryText.DLT4()

        Try
            _command.CommandText = wCmd

            Dim result = _command.ExecuteNonQuery

            ' A negative affected-row count is handled by calling DeleteFrom on TBNAME01, not by
            ' reporting an error.
            If result < 0 Then
                DeleteFrom(Queries.SqlQueryText.TBNAME01())
            End If


        Catch ex As Exception
            ' The exception is discarded. Neither _succeeded nor _lastErrorMessage is set, and a
            ' failure inside DeleteFrom also ends here.
            wErr = False
        End Try

        Return wErr

    End Function

    '****************************************************************************************
    'ファイル見出し情報（共通部）
    '****************************************************************************************
    Private Function ExecuteLargeBatch() As Boolean

        ' Works the same way as ExecuteCoreBatch, but with a much longer script and TBNAME02 as
        ' the table passed to DeleteFrom.
        Dim wErr As Boolean = True
        Dim wCmd As String = ""

        ' The appends run in the order written, not in numeric order. For example, CS09 comes
        ' before CS01, and CNTA sits between CNT12 and CNT13.
        wCmd = Queries.SqlQueryText.CMN()
        wCmd &= Queries.SqlQueryText.CM01()
        wCmd &= Queries.SqlQueryText.CM02()
        wCmd &= Queries.SqlQueryText.CM03()
        wCmd &= Queries.SqlQueryText.CM04()
        wCmd &= Queries.SqlQueryText.CM05()
        wCmd &= Queries.SqlQueryText.CM06()
        wCmd &= Queries.SqlQueryText.CM07()
        wCmd &= Queries.SqlQueryText.CM08()
        wCmd &= Queries.SqlQueryText.CM09()
        wCmd &= Queries.SqlQueryText.CM10()
        wCmd &= Queries.SqlQueryText.CM11()
        wCmd &= Queries.SqlQueryText.CM12()
        wCmd &= Queries.SqlQueryText.CM13()
        wCmd &= Queries.SqlQueryText.CM14()
        wCmd &= Queries.SqlQueryText.CM15()
        wCmd &= Queries.SqlQueryText.CM16()
        wCmd &= Queries.SqlQueryText.CM17()
        wCmd &= Queries.SqlQueryText.CM18()
        wCmd &= Queries.SqlQueryText.CM19()
        wCmd &= Queries.SqlQueryText.CM20()
        wCmd &= Queries.SqlQueryText.CM21()

        wCmd &= Queries.SqlQueryText.CS09()
        wCmd &= Queries.SqlQueryText.CS01()
        wCmd &= Queries.SqlQueryText.CS02()
        wCmd &= Queries.SqlQueryText.CS03()
        wCmd &= Queries.SqlQueryText.CS04()
        wCmd &= Queries.SqlQueryText.CS05()
        wCmd &= Queries.SqlQueryText.CS06()
        wCmd &= Queries.SqlQueryText.CS07()
        wCmd &= Queries.SqlQueryText.CS08()

        wCmd &= Queries.SqlQueryText.CUX1()
        wCmd &= Queries.SqlQueryText.CUX2()
        wCmd &= Queries.SqlQueryText.CUX3()
        wCmd &= Queries.SqlQueryText.CUX4A()
        wCmd &= Queries.SqlQueryText.CUX5A()
        wCmd &= Queries.SqlQueryText.CUX6A()
        wCmd &= Queries.SqlQueryText.CUX7A()
        wCmd &= Queries.SqlQueryText.CUX8A()
        wCmd &= Queries.SqlQueryText.CUX9()
        wCmd &= Queries.SqlQueryText.CUX10()
        wCmd &= Queries.SqlQueryText.CUX11()
        wCmd &= Queries.SqlQueryText.CUX12()
        wCmd &= Queries.SqlQueryText.CUX13()

        wCmd &= Queries.SqlQueryText.CN01()
        wCmd &= Queries.SqlQueryText.CN02()
        wCmd &= Queries.SqlQueryText.CN03()
        wCmd &= Queries.SqlQueryText.CN04()
        wCmd &= Queries.SqlQueryText.CN05()
        wCmd &= Queries.SqlQueryText.CN06()
        wCmd &= Queries.SqlQueryText.CN07()
        wCmd &= Queries.SqlQueryText.CN08()
        wCmd &= Queries.SqlQueryText.CN09()
        wCmd &= Queries.SqlQueryText.CN10()
        wCmd &= Queries.SqlQueryText.CN11()
        wCmd &= Queries.SqlQueryText.CN12()
        wCmd &= Queries.SqlQueryText.CN13()
        wCmd &= Queries.SqlQueryText.CN14()

        wCmd &= Queries.SqlQueryText.CNT1()
        wCmd &= Queries.SqlQueryText.CNT2()
        wCmd &= Queries.SqlQueryText.CNT3()
        wCmd &= Queries.SqlQueryText.CNT4()
        wCmd &= Queries.SqlQueryText.CNT5()
        wCmd &= Queries.SqlQueryText.CNT6()
        wCmd &= Queries.SqlQueryText.CNT7()
        wCmd &= Queries.SqlQueryText.CNT8()
        wCmd &= Queries.SqlQueryText.CNT9()
        wCmd &= Queries.SqlQueryText.CNT10()
        wCmd &= Queries.SqlQueryText.CNT11()
        wCmd &= Queries.SqlQueryText.CNT12()
        wCmd &= Queries.SqlQueryText.CNTA()
        wCmd &= Queries.SqlQueryText.CNT13()
        wCmd &= Queries.SqlQueryText.CNT14()



        ' BCNT closes the BM group, and the RF fragments are the last part of the script.
        wCmd &= Queries.SqlQueryText.BM01()
        wCmd &= Queries.SqlQueryText.BM02()
        wCmd &= Queries.SqlQueryText.BM03()
        wCmd &= Queries.SqlQueryText.BM04()
        wCmd &= Queries.SqlQueryText.BM05()
        wCmd &= Queries.SqlQueryText.BM06()
        wCmd &= Queries.SqlQueryText.BM07()
        wCmd &= Queries.SqlQueryText.BM08()
        wCmd &= Queries.SqlQueryText.BM09()
        wCmd &= Queries.SqlQueryText.BM10()
        wCmd &= Queries.SqlQueryText.BM11()
        wCmd &= Queries.SqlQueryText.BM12()
        wCmd &= Queries.SqlQueryText.BM13()
        wCmd &= Queries.SqlQueryText.BM14()
        wCmd &= Queries.SqlQueryText.BM15()
        wCmd &= Queries.SqlQueryText.BM16()
        wCmd &= Queries.SqlQueryText.BM17()
        wCmd &= Queries.SqlQueryText.BM18()
        wCmd &= Queries.SqlQueryText.BM19()
        wCmd &= Queries.SqlQueryText.BM20()
        wCmd &= Queries.SqlQueryText.BCNT()

        wCmd &= Queries.SqlQueryText.RF01()
        wCmd &= Queries.SqlQueryText.RF02()
        wCmd &= Queries.SqlQueryText.RF03()
        wCmd &= Queries.SqlQueryText.RF04()
        wCmd &= Queries.SqlQueryText.RF05()



        Try
            '   コマンド設定
            _command.CommandText = wCmd

            '   SQLの実行
            Dim result = _command.ExecuteNonQuery

            '   SQLの実行エラーチェック
            If result < 0 Then
                ' This path is reached only when ExecuteNonQuery returns a negative count. The
                ' function still returns True afterwards.
                DeleteFrom(Queries.SqlQueryText.TBNAME02())
            End If


        Catch ex As Exception
            ' Any exception, from the script or from DeleteFrom, gives False and nothing else is
            ' recorded.
            wErr = False
        End Try

        Return wErr


    End Function

    '   ******************************************************
    '   STDデータ登録 
    '   ******************************************************
    Private Function InsertRecord(ByVal wWND As String, ByVal wSym As String, ByVal wTIT As String, ByVal wPAR As String) As Integer
        ' Return code: 0 when at least one row is affected, 8 when none are, the SQLite ErrorCode,
        ' or 10000 for other exceptions. The connection is not opened here, so it must already be
        ' open.
        Dim wErr As Integer = 0
        Dim wCmd As String = ""

        wCmd = Queries.SqlQueryText.STD()
        wCmd &= Queries.SqlQueryText.STD1()
        wCmd &= Queries.SqlQueryText.STD2()
        wCmd &= Queries.SqlQueryText.STD3()
        wCmd &= Queries.SqlQueryText.STD4()
        wCmd &= Queries.SqlQueryText.STD5()
        wCmd &= Queries.SqlQueryText.STD6()
        wCmd &= Queries.SqlQueryText.STD7()
        wCmd &= Queries.SqlQueryText.STD8()
        wCmd &= Queries.SqlQueryText.STD9()

        Try
            '----------------------------------------------------------------
            '   パラメータの設定
            '----------------------------------------------------------------

            _command.Parameters.Add(Queries.SqlQueryText.WND(), DbType.String).Value = wWND
            ' The four values are bound by the parameter names that SqlQueryText supplies. They
            ' are added to _command before CommandText is set, which is fine because binding
            ' happens at execution.
            _command.Parameters.Add(Queries.SqlQueryText.SYM(), DbType.String).Value = wSym
            _command.Parameters.Add(Queries.SqlQueryText.TIT(), DbType.String).Value = wTIT
            ' wPAR is bound under the ELE parameter name.
            _command.Parameters.Add(Queries.SqlQueryText.ELE(), DbType.String).Value = wPAR

            '   コマンド設定
            '----------------------------------------------------------------
            _command.CommandText = wCmd
            ' The affected-row count is held in wErr only briefly before being turned into a
            ' return code. For example, 1 row gives 0, and 0 rows gives 8 with _succeeded set to
            ' False.
            wErr = _command.ExecuteNonQuery

            If wErr > 0 Then
                wErr = 0
            Else
                _succeeded = False
                wErr = 8
            End If

        Catch ex As SQLiteException
            wErr = ex.ErrorCode
            _succeeded = False
        Catch ex As Exception     'その他のExceptionの場合処理(.NET FrameWork側のエラー)
            ' Only this branch keeps the exception message. The SQLite branch above keeps just the
            ' error code.
            _lastErrorMessage = ex.Message
            wErr = 10000
            _succeeded = False
        End Try



        Return wErr


    End Function

End Class
