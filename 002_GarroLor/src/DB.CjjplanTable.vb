Imports System.Data.SQLite

Partial Public Class DB


    ''' <summary>
    ''' Runs every stored fragment as one batch on _command. Returns False only if an exception
    ''' escapes the outer Try. A negative row count still returns True.
    ''' </summary>
    Private Function ExecuteBatch() As Boolean

        Dim sql As String
        Dim result As Boolean = True

        ' Fragments are joined in this fixed order with nothing added between them, so each one
        ' must carry whatever separates it from the next. Moving a line changes the order in which
        ' statements run.
        sql = Queries.SqlQueryText.εћ
        sql = sql + Queries.SqlQueryText.ΊΘ
        sql = sql + Queries.SqlQueryText.ίд
        sql = sql + Queries.SqlQueryText.ΈΥ
        sql = sql + Queries.SqlQueryText.ίе
        sql = sql + Queries.SqlQueryText.ίж
        sql = sql + Queries.SqlQueryText.έє
        sql = sql + Queries.SqlQueryText.γσ
        sql = sql + Queries.SqlQueryText.γτ
        sql = sql + Queries.SqlQueryText.γυ
        sql = sql + Queries.SqlQueryText.γφ
        sql = sql + Queries.SqlQueryText.γχ
        sql = sql + Queries.SqlQueryText.γψ
        sql = sql + Queries.SqlQueryText.γω
        sql = sql + Queries.SqlQueryText.εќ
        sql = sql + Queries.SqlQueryText.εў
        sql = sql + Queries.SqlQueryText.εџ
        sql = sql + Queries.SqlQueryText.γϊ
        sql = sql + Queries.SqlQueryText.γϋ
        sql = sql + Queries.SqlQueryText.γό
        sql = sql + Queries.SqlQueryText.γύ
        sql = sql + Queries.SqlQueryText.γώ
        sql = sql + Queries.SqlQueryText.γЁ
        sql = sql + Queries.SqlQueryText.γЂ
        sql = sql + Queries.SqlQueryText.εҐ
        sql = sql + Queries.SqlQueryText.εґ
        sql = sql + Queries.SqlQueryText.εҒ
        sql = sql + Queries.SqlQueryText.ίи
        sql = sql + Queries.SqlQueryText.ίй
        sql = sql + Queries.SqlQueryText.εғ
        sql = sql + Queries.SqlQueryText.εҖ
        sql = sql + Queries.SqlQueryText.εҗ
        sql = sql + Queries.SqlQueryText.εҚ
        sql = sql + Queries.SqlQueryText.εқ
        sql = sql + Queries.SqlQueryText.εҜ
        sql = sql + Queries.SqlQueryText.εҝ
        sql = sql + Queries.SqlQueryText.εҢ
        sql = sql + Queries.SqlQueryText.εң
        sql = sql + Queries.SqlQueryText.εҮ
        sql = sql + Queries.SqlQueryText.εү
        sql = sql + Queries.SqlQueryText.εҰ
        sql = sql + Queries.SqlQueryText.εұ
        sql = sql + Queries.SqlQueryText.εҲ
        sql = sql + Queries.SqlQueryText.εҳ
        sql = sql + Queries.SqlQueryText.εҸ
        sql = sql + Queries.SqlQueryText.εҹ
        sql = sql + Queries.SqlQueryText.εҺ
        sql = sql + Queries.SqlQueryText.εһ
        sql = sql + Queries.SqlQueryText.εӘ
        sql = sql + Queries.SqlQueryText.εә
        sql = sql + Queries.SqlQueryText.εӨ
        sql = sql + Queries.SqlQueryText.εө
        sql = sql + Queries.SqlQueryText.jbw
        sql = sql + Queries.SqlQueryText.jbx
        sql = sql + Queries.SqlQueryText.jby
        sql = sql + Queries.SqlQueryText.jbz
        sql = sql + Queries.SqlQueryText.jca
        sql = sql + Queries.SqlQueryText.jcb
        sql = sql + Queries.SqlQueryText.jcc
        sql = sql + Queries.SqlQueryText.jcd
        sql = sql + Queries.SqlQueryText.jce
        sql = sql + Queries.SqlQueryText.ζª
        sql = sql + Queries.SqlQueryText.jcf
        sql = sql + Queries.SqlQueryText.jcg
        sql = sql + Queries.SqlQueryText.jch
        sql = sql + Queries.SqlQueryText.jci
        sql = sql + Queries.SqlQueryText.jcj
        sql = sql + Queries.SqlQueryText.jck
        sql = sql + Queries.SqlQueryText.jcl
        sql = sql + Queries.SqlQueryText.ζµ
        sql = sql + Queries.SqlQueryText.jcm
        sql = sql + Queries.SqlQueryText.jcn
        sql = sql + Queries.SqlQueryText.jco
        sql = sql + Queries.SqlQueryText.jcp
        sql = sql + Queries.SqlQueryText.ζº
        sql = sql + Queries.SqlQueryText.jcq
        sql = sql + Queries.SqlQueryText.jcr
        sql = sql + Queries.SqlQueryText.jcs
        sql = sql + Queries.SqlQueryText.jct
        sql = sql + Queries.SqlQueryText.jcu
        sql = sql + Queries.SqlQueryText.ζΈ
        sql = sql + Queries.SqlQueryText.ζΉ
        sql = sql + Queries.SqlQueryText.ζΊ
        sql = sql + Queries.SqlQueryText.ζΌ
        sql = sql + Queries.SqlQueryText.ζΎ
        sql = sql + Queries.SqlQueryText.ζΏ
        sql = sql + Queries.SqlQueryText.ζΐ
        sql = sql + Queries.SqlQueryText.ζΑ
        sql = sql + Queries.SqlQueryText.ζΒ
        sql = sql + Queries.SqlQueryText.ζΓ
        sql = sql + Queries.SqlQueryText.ζΔ
        sql = sql + Queries.SqlQueryText.ζΕ
        sql = sql + Queries.SqlQueryText.ζΖ
        sql = sql + Queries.SqlQueryText.ζΗ
        sql = sql + Queries.SqlQueryText.ζΘ
        sql = sql + Queries.SqlQueryText.ζΙ
        sql = sql + Queries.SqlQueryText.ζΚ
        sql = sql + Queries.SqlQueryText.ζΛ
        sql = sql + Queries.SqlQueryText.ζΜ

        sql = sql + Queries.SqlQueryText.ζΞ
        sql = sql + Queries.SqlQueryText.ζΟ
        sql = sql + Queries.SqlQueryText.ζΠ
        sql = sql + Queries.SqlQueryText.ίє
        sql = sql + Queries.SqlQueryText.ζΡ
        sql = sql + Queries.SqlQueryText.ίі
        sql = sql + Queries.SqlQueryText.ίї
        sql = sql + Queries.SqlQueryText.ίј
        sql = sql + Queries.SqlQueryText.ζΣ
        sql = sql + Queries.SqlQueryText.ζΤ
        sql = sql + Queries.SqlQueryText.ζΥ
        sql = sql + Queries.SqlQueryText.ζΦ

        sql = sql + Queries.SqlQueryText.ζΧ
        sql = sql + Queries.SqlQueryText.ζΨ
        sql = sql + Queries.SqlQueryText.ζΩ
        sql = sql + Queries.SqlQueryText.ζΪ
        sql = sql + Queries.SqlQueryText.ζΫ
        sql = sql + Queries.SqlQueryText.ζά
        sql = sql + Queries.SqlQueryText.άΟ
        sql = sql + Queries.SqlQueryText.ζέ



        Try
            ' _command is never assigned here. If it is Nothing, the exception is caught below and
            ' the method returns False.
            _command.CommandText = sql
            Dim i As Integer = _command.ExecuteNonQuery()

            ' Only a negative count enters this branch. A count of zero skips it.
            If i < 0 Then

                Try
                    ' Any failure of this update is swallowed so that the DeleteFrom below still
                    ' runs.
                    Me.UpdateFieldWhere(Queries.SqlQueryText.ζή, Queries.SqlQueryText.ζί, Queries.SqlQueryText.ίќ)
                Catch ex2 As Exception
                End Try
                ' This uses the same first argument as the update above. If it throws, control
                ' goes to the outer Catch and the method returns False, even though the batch has
                ' already run.
                Me.DeleteFrom(Queries.SqlQueryText.ζή)

            End If

        Catch ex As Exception
            ' Exception details are discarded. Callers see only False and cannot tell a batch
            ' failure from a DeleteFrom failure.
            result = False

        End Try

        Return result

    End Function
End Class
