Imports System.Data.SQLite

' Status codes, flag values and names that the DB files use under several names.
Partial Public Class DB
    ' Success: SQLite's own result code, under the names the readers and writers use.
    Private Const SQLITE_OK As Integer = SQLiteErrorCode.Ok
    Private Const DB_ACCESS_OK As Integer = SQLITE_OK
    Private Const ERR_OK As Integer = SQLITE_OK
    ''' <summary>The value a Double field gets when its column holds nothing.</summary>
    Public Const NO_DATA_DOUBLE As Double = Double.NaN
    ' A reader's result: success, or "no record" (10000, as the other readers return it).
    Private Enum enumErr
        ERR_NORMAL = SQLITE_OK
        ERR_NODATA = 10000
    End Enum
    ' The same two results under the names the rebar and plate readers (DB.RebarL1L2, DB.TkPlate) use.
    Private NotInheritable Class Interop
        Public Const errno_succeed As Integer = enumErr.ERR_NORMAL
        Public Const errno_err10000 As Integer = enumErr.ERR_NODATA
    End Class

    ' The "in use" flag of a control table, as DefaultDataSet sets it.
    Private Shared ReadOnly Property ColumnUse As String = Global.Queries.SqlQueryText.UseFlagOn
    Private Shared ReadOnly Property DefaultUseFlag As String = Global.Queries.SqlQueryText.UseFlagOn
    Private NotInheritable Class FG
        Shared ReadOnly Property USE As String = Global.Queries.SqlQueryText.UseFlagOn
    End Class
End Class
