' Reads one row from a SQLite table and copies its non-null columns into a ScadDwMsizexStructure
' that the caller passes by reference. The table name, the query prefix, the filter text and every
' column name come from SqlQueryText functions, so columns are matched by the names those
' functions return, not by position. The query runs on the class's shared _command object, and the
' outcome comes back as an Integer status: 0 when a row was copied, 10000 when no row came back or
' a non-SQLite exception occurred, or the SQLiteException's ErrorCode. Option Strict Off lets the
' Object values from reader.Item be assigned to the typed structure fields without explicit casts.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Public Class DB


    ''' <summary>
    ''' Fills structureBuff_DwMsizex in place and returns a status code. Because the structure is
    ''' passed ByRef, any field whose column is absent, null or unmatched keeps the value it had on
    ''' entry. When AS400Flg is omitted it is False, so the fci table is read. Fields assigned
    ''' before a failure stay assigned, so a non-zero result can come with a partly filled
    ''' structure.
    ''' </summary>
    Private Function FillStructureFromReader(ByVal index As Integer, ByRef structureBuff_DwMsizex As FileFormat.ScadDwMsizexStructure, Optional ByVal AS400Flg As Boolean = False) As Integer

        ' Integer defaults to 0, which stands for OK. Only the no-row check and the two Catch
        ' branches change it, so a row that is read without error returns 0 even if none of its
        ' columns matched a Case.
        Dim r As Integer    'OK:=0 NG:<>0
        Dim SQL_TableName As String = ""
        Dim SQL_txt As String = ""
        Dim SQL_txt_o As String = ""
        Dim SQL_txt_WHERE As String = ""
        ' Starts as Nothing so the Finally block can tell whether ExecuteReader ever returned a
        ' reader before it tries to close one.
        Dim reader As SQLiteDataReader = Nothing
        ' Local flag, separate from reader.HasRows. It is set only after the column loop finishes,
        ' and it stays readable after the reader is closed, which is when the status is decided.
        Dim HasRows As Boolean = False

        ' The flag only picks which table name from SqlQueryText is used. The query shape and the
        ' column mapping below are the same for both tables.
        If AS400Flg = True Then

            SQL_TableName = SqlQueryText.fch()
        Else

            SQL_TableName = SqlQueryText.fci()
        End If

        ' Index is an Integer, so concatenation appends its decimal text. For example, index 12
        ' appends "12" and index -3 appends "-3". Only digits and a leading minus sign can enter
        ' the SQL this way.
        SQL_txt_WHERE = SqlQueryText.fse() & index

        ' The command text is assembled in a fixed order: fsf text, then the table name, then the
        ' filter text ending in index. Any spacing between the parts must come from the strings
        ' that SqlQueryText returns, because none is added here.
        SQL_txt = SqlQueryText.fsf() & SQL_TableName & SQL_txt_WHERE

        Try

            ' _command is shared at class level. This assignment replaces whatever CommandText it
            ' held before, and the new text stays on the command after the method returns.
            _command.CommandText = SQL_txt

            ' A malformed statement or a missing table surfaces here as a SQLiteException. That
            ' sends control to the first Catch before any field is touched.
            reader = _command.ExecuteReader()
            ' The Boolean result of Read is not checked. The row test below relies on
            ' reader.HasRows instead. Only this first row is examined, and any further rows
            ' matching the filter are ignored.
            reader.Read()

            'FIELD
            If reader.HasRows Then
                ' FieldCount is the number of columns the query returned, which may be more or
                ' fewer than the number of Case branches. Extra columns fall through the Select,
                ' and absent ones simply leave their fields untouched.
                Dim ColumnCount As Integer
                ColumnCount = reader.FieldCount
                ' ii walks the columns from 0 to ColumnCount - 1. If ColumnCount is 0, the body
                ' never runs but the row still counts as found.
                For ii = 0 To ColumnCount - 1

                    ' Null columns are skipped rather than written, because converting DBNull to a
                    ' numeric or string field would throw. Callers that need defaults must set
                    ' them in the structure before the call.
                    If reader.IsDBNull(ii) = False Then

                        Dim ColumnName As String
                        ' GetName returns the column name as the query result labels it. That name
                        ' is what the Case expressions below are compared against.
                        ColumnName = reader.GetName(ii)

                        ' Select Case evaluates each Case expression in turn, calling the
                        ' SqlQueryText function each time, and stops at the first one equal to
                        ' ColumnName. If two functions returned the same name, only the earlier
                        ' branch would ever assign. A column whose name matches no Case is ignored
                        ' silently.
                        Select Case ColumnName

                            ' Each branch reads the value again by name through reader.Item, which
                            ' yields the same column as index ii. The Object is converted
                            ' implicitly to the field's type. If that conversion fails, an
                            ' InvalidCastException goes to the general Catch and the status
                            ' becomes 10000.
                            Case SqlQueryText.fsg()
                                structureBuff_DwMsizex.TblID = reader.Item(SqlQueryText.fsg())
                            ' From here to the first AN branch, each group of three names fills
                            ' the Tate, Aida and Hi fields of one Title part's Kanji member. The
                            ' order is Fuse, Jiku, FuseColumn, JikuDetail, List. The Case order
                            ' matches the structure layout, but only the name match decides which
                            ' field receives a value.
                            Case SqlQueryText.ggv()
                                structureBuff_DwMsizex.Title.Fuse.Kanji.Tate = reader.Item(SqlQueryText.ggv())
                            Case SqlQueryText.ggw()
                                structureBuff_DwMsizex.Title.Fuse.Kanji.Aida = reader.Item(SqlQueryText.ggw())
                            Case SqlQueryText.ggx()
                                structureBuff_DwMsizex.Title.Fuse.Kanji.Hi = reader.Item(SqlQueryText.ggx())
                            Case SqlQueryText.ggy()
                                structureBuff_DwMsizex.Title.Jiku.Kanji.Tate = reader.Item(SqlQueryText.ggy())
                            Case SqlQueryText.ggz()
                                structureBuff_DwMsizex.Title.Jiku.Kanji.Aida = reader.Item(SqlQueryText.ggz())
                            Case SqlQueryText.gha()
                                structureBuff_DwMsizex.Title.Jiku.Kanji.Hi = reader.Item(SqlQueryText.gha())
                            Case SqlQueryText.ghb()
                                structureBuff_DwMsizex.Title.FuseColumn.Kanji.Tate = reader.Item(SqlQueryText.ghb())
                            Case SqlQueryText.ghc()
                                structureBuff_DwMsizex.Title.FuseColumn.Kanji.Aida = reader.Item(SqlQueryText.ghc())
                            Case SqlQueryText.ghd()
                                structureBuff_DwMsizex.Title.FuseColumn.Kanji.Hi = reader.Item(SqlQueryText.ghd())
                            Case SqlQueryText.ghe()
                                structureBuff_DwMsizex.Title.JikuDetail.Kanji.Tate = reader.Item(SqlQueryText.ghe())
                            Case SqlQueryText.ghf()
                                structureBuff_DwMsizex.Title.JikuDetail.Kanji.Aida = reader.Item(SqlQueryText.ghf())
                            Case SqlQueryText.ghg()
                                structureBuff_DwMsizex.Title.JikuDetail.Kanji.Hi = reader.Item(SqlQueryText.ghg())
                            Case SqlQueryText.ghh()
                                structureBuff_DwMsizex.Title.List.Kanji.Tate = reader.Item(SqlQueryText.ghh())
                            Case SqlQueryText.ghi()
                                structureBuff_DwMsizex.Title.List.Kanji.Aida = reader.Item(SqlQueryText.ghi())
                            Case SqlQueryText.ghj()
                                structureBuff_DwMsizex.Title.List.Kanji.Hi = reader.Item(SqlQueryText.ghj())
                            ' The same five Title parts repeat here for their AN members, again as
                            ' Tate, Aida and Hi triples in the order Fuse, Jiku, FuseColumn,
                            ' JikuDetail, List.
                            Case SqlQueryText.ghk()
                                structureBuff_DwMsizex.Title.Fuse.AN.Tate = reader.Item(SqlQueryText.ghk())
                            Case SqlQueryText.ghl()
                                structureBuff_DwMsizex.Title.Fuse.AN.Aida = reader.Item(SqlQueryText.ghl())
                            Case SqlQueryText.ghm()
                                structureBuff_DwMsizex.Title.Fuse.AN.Hi = reader.Item(SqlQueryText.ghm())
                            Case SqlQueryText.ghn()
                                structureBuff_DwMsizex.Title.Jiku.AN.Tate = reader.Item(SqlQueryText.ghn())
                            Case SqlQueryText.gho()
                                structureBuff_DwMsizex.Title.Jiku.AN.Aida = reader.Item(SqlQueryText.gho())
                            Case SqlQueryText.ghp()
                                structureBuff_DwMsizex.Title.Jiku.AN.Hi = reader.Item(SqlQueryText.ghp())
                            Case SqlQueryText.ghq()
                                structureBuff_DwMsizex.Title.FuseColumn.AN.Tate = reader.Item(SqlQueryText.ghq())
                            Case SqlQueryText.ghr()
                                structureBuff_DwMsizex.Title.FuseColumn.AN.Aida = reader.Item(SqlQueryText.ghr())
                            Case SqlQueryText.ghs()
                                structureBuff_DwMsizex.Title.FuseColumn.AN.Hi = reader.Item(SqlQueryText.ghs())
                            Case SqlQueryText.ght()
                                structureBuff_DwMsizex.Title.JikuDetail.AN.Tate = reader.Item(SqlQueryText.ght())
                            Case SqlQueryText.ghu()
                                structureBuff_DwMsizex.Title.JikuDetail.AN.Aida = reader.Item(SqlQueryText.ghu())
                            Case SqlQueryText.ghv()
                                structureBuff_DwMsizex.Title.JikuDetail.AN.Hi = reader.Item(SqlQueryText.ghv())
                            Case SqlQueryText.ghw()
                                structureBuff_DwMsizex.Title.List.AN.Tate = reader.Item(SqlQueryText.ghw())
                            Case SqlQueryText.ghx()
                                structureBuff_DwMsizex.Title.List.AN.Aida = reader.Item(SqlQueryText.ghx())
                            Case SqlQueryText.ghy()
                                structureBuff_DwMsizex.Title.List.AN.Hi = reader.Item(SqlQueryText.ghy())
                            ' Scale has only AN members in this mapping, with the same five parts.
                            ' No Kanji field of Scale is filled from the table.
                            Case SqlQueryText.ghz()
                                structureBuff_DwMsizex.Scale.Fuse.AN.Tate = reader.Item(SqlQueryText.ghz())
                            Case SqlQueryText.gia()
                                structureBuff_DwMsizex.Scale.Fuse.AN.Aida = reader.Item(SqlQueryText.gia())
                            Case SqlQueryText.gib()
                                structureBuff_DwMsizex.Scale.Fuse.AN.Hi = reader.Item(SqlQueryText.gib())
                            Case SqlQueryText.gic()
                                structureBuff_DwMsizex.Scale.Jiku.AN.Tate = reader.Item(SqlQueryText.gic())
                            Case SqlQueryText.gid()
                                structureBuff_DwMsizex.Scale.Jiku.AN.Aida = reader.Item(SqlQueryText.gid())
                            Case SqlQueryText.gie()
                                structureBuff_DwMsizex.Scale.Jiku.AN.Hi = reader.Item(SqlQueryText.gie())
                            Case SqlQueryText.gif()
                                structureBuff_DwMsizex.Scale.FuseColumn.AN.Tate = reader.Item(SqlQueryText.gif())
                            Case SqlQueryText.gig()
                                structureBuff_DwMsizex.Scale.FuseColumn.AN.Aida = reader.Item(SqlQueryText.gig())
                            Case SqlQueryText.gih()
                                structureBuff_DwMsizex.Scale.FuseColumn.AN.Hi = reader.Item(SqlQueryText.gih())
                            Case SqlQueryText.gii()
                                structureBuff_DwMsizex.Scale.JikuDetail.AN.Tate = reader.Item(SqlQueryText.gii())
                            Case SqlQueryText.gij()
                                structureBuff_DwMsizex.Scale.JikuDetail.AN.Aida = reader.Item(SqlQueryText.gij())
                            Case SqlQueryText.gik()
                                structureBuff_DwMsizex.Scale.JikuDetail.AN.Hi = reader.Item(SqlQueryText.gik())
                            Case SqlQueryText.gil()
                                structureBuff_DwMsizex.Scale.List.AN.Tate = reader.Item(SqlQueryText.gil())
                            Case SqlQueryText.gim()
                                structureBuff_DwMsizex.Scale.List.AN.Aida = reader.Item(SqlQueryText.gim())
                            Case SqlQueryText.gin()
                                structureBuff_DwMsizex.Scale.List.AN.Hi = reader.Item(SqlQueryText.gin())
                            ' ToriSunpo fills AN triples for Fuse, Jiku, FuseColumn and JikuDetail
                            ' only. No List column is mapped for it, so ToriSunpo.List keeps its
                            ' prior value.
                            Case SqlQueryText.gio()
                                structureBuff_DwMsizex.ToriSunpo.Fuse.AN.Tate = reader.Item(SqlQueryText.gio())
                            Case SqlQueryText.gip()
                                structureBuff_DwMsizex.ToriSunpo.Fuse.AN.Aida = reader.Item(SqlQueryText.gip())
                            Case SqlQueryText.giq()
                                structureBuff_DwMsizex.ToriSunpo.Fuse.AN.Hi = reader.Item(SqlQueryText.giq())
                            Case SqlQueryText.gir()
                                structureBuff_DwMsizex.ToriSunpo.Jiku.AN.Tate = reader.Item(SqlQueryText.gir())
                            Case SqlQueryText.gis()
                                structureBuff_DwMsizex.ToriSunpo.Jiku.AN.Aida = reader.Item(SqlQueryText.gis())
                            Case SqlQueryText.git()
                                structureBuff_DwMsizex.ToriSunpo.Jiku.AN.Hi = reader.Item(SqlQueryText.git())
                            Case SqlQueryText.giu()
                                structureBuff_DwMsizex.ToriSunpo.FuseColumn.AN.Tate = reader.Item(SqlQueryText.giu())
                            Case SqlQueryText.giv()
                                structureBuff_DwMsizex.ToriSunpo.FuseColumn.AN.Aida = reader.Item(SqlQueryText.giv())
                            Case SqlQueryText.giw()
                                structureBuff_DwMsizex.ToriSunpo.FuseColumn.AN.Hi = reader.Item(SqlQueryText.giw())
                            Case SqlQueryText.gix()
                                structureBuff_DwMsizex.ToriSunpo.JikuDetail.AN.Tate = reader.Item(SqlQueryText.gix())
                            Case SqlQueryText.giy()
                                structureBuff_DwMsizex.ToriSunpo.JikuDetail.AN.Aida = reader.Item(SqlQueryText.giy())
                            Case SqlQueryText.giz()
                                structureBuff_DwMsizex.ToriSunpo.JikuDetail.AN.Hi = reader.Item(SqlQueryText.giz())
                            ' ToriFugo mirrors ToriSunpo, with AN triples for Fuse, Jiku,
                            ' FuseColumn and JikuDetail and no List column.
                            Case SqlQueryText.gja()
                                structureBuff_DwMsizex.ToriFugo.Fuse.AN.Tate = reader.Item(SqlQueryText.gja())
                            Case SqlQueryText.gjb()
                                structureBuff_DwMsizex.ToriFugo.Fuse.AN.Aida = reader.Item(SqlQueryText.gjb())
                            Case SqlQueryText.gjc()
                                structureBuff_DwMsizex.ToriFugo.Fuse.AN.Hi = reader.Item(SqlQueryText.gjc())
                            Case SqlQueryText.gjd()
                                structureBuff_DwMsizex.ToriFugo.Jiku.AN.Tate = reader.Item(SqlQueryText.gjd())
                            Case SqlQueryText.gje()
                                structureBuff_DwMsizex.ToriFugo.Jiku.AN.Aida = reader.Item(SqlQueryText.gje())
                            Case SqlQueryText.gjf()
                                structureBuff_DwMsizex.ToriFugo.Jiku.AN.Hi = reader.Item(SqlQueryText.gjf())
                            Case SqlQueryText.gjg()
                                structureBuff_DwMsizex.ToriFugo.FuseColumn.AN.Tate = reader.Item(SqlQueryText.gjg())
                            Case SqlQueryText.gjh()
                                structureBuff_DwMsizex.ToriFugo.FuseColumn.AN.Aida = reader.Item(SqlQueryText.gjh())
                            Case SqlQueryText.gji()
                                structureBuff_DwMsizex.ToriFugo.FuseColumn.AN.Hi = reader.Item(SqlQueryText.gji())
                            Case SqlQueryText.gjj()
                                structureBuff_DwMsizex.ToriFugo.JikuDetail.AN.Tate = reader.Item(SqlQueryText.gjj())
                            Case SqlQueryText.gjk()
                                structureBuff_DwMsizex.ToriFugo.JikuDetail.AN.Aida = reader.Item(SqlQueryText.gjk())
                            Case SqlQueryText.gjl()
                                structureBuff_DwMsizex.ToriFugo.JikuDetail.AN.Hi = reader.Item(SqlQueryText.gjl())
                            ' KaiFugo is mapped to List.Kanji first, then AN triples for Jiku,
                            ' JikuDetail and List. No Fuse or FuseColumn columns are mapped for
                            ' it.
                            Case SqlQueryText.gjm()
                                structureBuff_DwMsizex.KaiFugo.List.Kanji.Tate = reader.Item(SqlQueryText.gjm())
                            Case SqlQueryText.gjn()
                                structureBuff_DwMsizex.KaiFugo.List.Kanji.Aida = reader.Item(SqlQueryText.gjn())
                            Case SqlQueryText.gjo()
                                structureBuff_DwMsizex.KaiFugo.List.Kanji.Hi = reader.Item(SqlQueryText.gjo())
                            Case SqlQueryText.gjp()
                                structureBuff_DwMsizex.KaiFugo.Jiku.AN.Tate = reader.Item(SqlQueryText.gjp())
                            Case SqlQueryText.gjq()
                                structureBuff_DwMsizex.KaiFugo.Jiku.AN.Aida = reader.Item(SqlQueryText.gjq())
                            Case SqlQueryText.gjr()
                                structureBuff_DwMsizex.KaiFugo.Jiku.AN.Hi = reader.Item(SqlQueryText.gjr())
                            Case SqlQueryText.gjs()
                                structureBuff_DwMsizex.KaiFugo.JikuDetail.AN.Tate = reader.Item(SqlQueryText.gjs())
                            Case SqlQueryText.gjt()
                                structureBuff_DwMsizex.KaiFugo.JikuDetail.AN.Aida = reader.Item(SqlQueryText.gjt())
                            Case SqlQueryText.gju()
                                structureBuff_DwMsizex.KaiFugo.JikuDetail.AN.Hi = reader.Item(SqlQueryText.gju())
                            Case SqlQueryText.gjv()
                                structureBuff_DwMsizex.KaiFugo.List.AN.Tate = reader.Item(SqlQueryText.gjv())
                            Case SqlQueryText.gjw()
                                structureBuff_DwMsizex.KaiFugo.List.AN.Aida = reader.Item(SqlQueryText.gjw())
                            Case SqlQueryText.gjx()
                                structureBuff_DwMsizex.KaiFugo.List.AN.Hi = reader.Item(SqlQueryText.gjx())
                            ' BuzaiFugo takes AN triples for all five parts, in the order Fuse,
                            ' Jiku, FuseColumn, JikuDetail, List.
                            Case SqlQueryText.gjy()
                                structureBuff_DwMsizex.BuzaiFugo.Fuse.AN.Tate = reader.Item(SqlQueryText.gjy())
                            Case SqlQueryText.gjz()
                                structureBuff_DwMsizex.BuzaiFugo.Fuse.AN.Aida = reader.Item(SqlQueryText.gjz())
                            Case SqlQueryText.gka()
                                structureBuff_DwMsizex.BuzaiFugo.Fuse.AN.Hi = reader.Item(SqlQueryText.gka())
                            Case SqlQueryText.gkb()
                                structureBuff_DwMsizex.BuzaiFugo.Jiku.AN.Tate = reader.Item(SqlQueryText.gkb())
                            Case SqlQueryText.gkc()
                                structureBuff_DwMsizex.BuzaiFugo.Jiku.AN.Aida = reader.Item(SqlQueryText.gkc())
                            Case SqlQueryText.gkd()
                                structureBuff_DwMsizex.BuzaiFugo.Jiku.AN.Hi = reader.Item(SqlQueryText.gkd())
                            Case SqlQueryText.gke()
                                structureBuff_DwMsizex.BuzaiFugo.FuseColumn.AN.Tate = reader.Item(SqlQueryText.gke())
                            Case SqlQueryText.gkf()
                                structureBuff_DwMsizex.BuzaiFugo.FuseColumn.AN.Aida = reader.Item(SqlQueryText.gkf())
                            Case SqlQueryText.gkg()
                                structureBuff_DwMsizex.BuzaiFugo.FuseColumn.AN.Hi = reader.Item(SqlQueryText.gkg())
                            Case SqlQueryText.gkh()
                                structureBuff_DwMsizex.BuzaiFugo.JikuDetail.AN.Tate = reader.Item(SqlQueryText.gkh())
                            Case SqlQueryText.gki()
                                structureBuff_DwMsizex.BuzaiFugo.JikuDetail.AN.Aida = reader.Item(SqlQueryText.gki())
                            Case SqlQueryText.gkj()
                                structureBuff_DwMsizex.BuzaiFugo.JikuDetail.AN.Hi = reader.Item(SqlQueryText.gkj())
                            Case SqlQueryText.gkk()
                                structureBuff_DwMsizex.BuzaiFugo.List.AN.Tate = reader.Item(SqlQueryText.gkk())
                            Case SqlQueryText.gkl()
                                structureBuff_DwMsizex.BuzaiFugo.List.AN.Aida = reader.Item(SqlQueryText.gkl())
                            Case SqlQueryText.gkm()
                                structureBuff_DwMsizex.BuzaiFugo.List.AN.Hi = reader.Item(SqlQueryText.gkm())
                            ' BuzaiSunpo follows the same five-part AN layout as BuzaiFugo. Twelve
                            ' of its fields come before List and three belong to List.
                            Case SqlQueryText.gkn()
                                structureBuff_DwMsizex.BuzaiSunpo.Fuse.AN.Tate = reader.Item(SqlQueryText.gkn())
                            Case SqlQueryText.gko()
                                structureBuff_DwMsizex.BuzaiSunpo.Fuse.AN.Aida = reader.Item(SqlQueryText.gko())
                            Case SqlQueryText.gkp()
                                structureBuff_DwMsizex.BuzaiSunpo.Fuse.AN.Hi = reader.Item(SqlQueryText.gkp())
                            Case SqlQueryText.gkq()
                                structureBuff_DwMsizex.BuzaiSunpo.Jiku.AN.Tate = reader.Item(SqlQueryText.gkq())
                            Case SqlQueryText.gkr()
                                structureBuff_DwMsizex.BuzaiSunpo.Jiku.AN.Aida = reader.Item(SqlQueryText.gkr())
                            Case SqlQueryText.gks()
                                structureBuff_DwMsizex.BuzaiSunpo.Jiku.AN.Hi = reader.Item(SqlQueryText.gks())
                            Case SqlQueryText.gkt()
                                structureBuff_DwMsizex.BuzaiSunpo.FuseColumn.AN.Tate = reader.Item(SqlQueryText.gkt())
                            Case SqlQueryText.gku()
                                structureBuff_DwMsizex.BuzaiSunpo.FuseColumn.AN.Aida = reader.Item(SqlQueryText.gku())
                            Case SqlQueryText.gkv()
                                structureBuff_DwMsizex.BuzaiSunpo.FuseColumn.AN.Hi = reader.Item(SqlQueryText.gkv())
                            Case SqlQueryText.gkw()
                                structureBuff_DwMsizex.BuzaiSunpo.JikuDetail.AN.Tate = reader.Item(SqlQueryText.gkw())
                            Case SqlQueryText.gkx()
                                structureBuff_DwMsizex.BuzaiSunpo.JikuDetail.AN.Aida = reader.Item(SqlQueryText.gkx())
                            Case SqlQueryText.gky()
                                structureBuff_DwMsizex.BuzaiSunpo.JikuDetail.AN.Hi = reader.Item(SqlQueryText.gky())
                            Case SqlQueryText.gkz()
                                structureBuff_DwMsizex.BuzaiSunpo.List.AN.Tate = reader.Item(SqlQueryText.gkz())
                            Case SqlQueryText.gla()
                                structureBuff_DwMsizex.BuzaiSunpo.List.AN.Aida = reader.Item(SqlQueryText.gla())
                            Case SqlQueryText.glb()
                                structureBuff_DwMsizex.BuzaiSunpo.List.AN.Hi = reader.Item(SqlQueryText.glb())
                            ' MaterialDisplay covers only FuseColumn, JikuDetail and List. Their
                            ' Kanji triples are mapped first and their AN triples after them, and
                            ' Fuse and Jiku are not filled.
                            Case SqlQueryText.glc()
                                structureBuff_DwMsizex.MaterialDisplay.FuseColumn.Kanji.Tate = reader.Item(SqlQueryText.glc())
                            Case SqlQueryText.gld()
                                structureBuff_DwMsizex.MaterialDisplay.FuseColumn.Kanji.Aida = reader.Item(SqlQueryText.gld())
                            Case SqlQueryText.gle()
                                structureBuff_DwMsizex.MaterialDisplay.FuseColumn.Kanji.Hi = reader.Item(SqlQueryText.gle())
                            Case SqlQueryText.glf()
                                structureBuff_DwMsizex.MaterialDisplay.JikuDetail.Kanji.Tate = reader.Item(SqlQueryText.glf())
                            Case SqlQueryText.glg()
                                structureBuff_DwMsizex.MaterialDisplay.JikuDetail.Kanji.Aida = reader.Item(SqlQueryText.glg())
                            Case SqlQueryText.glh()
                                structureBuff_DwMsizex.MaterialDisplay.JikuDetail.Kanji.Hi = reader.Item(SqlQueryText.glh())
                            Case SqlQueryText.gli()
                                structureBuff_DwMsizex.MaterialDisplay.List.Kanji.Tate = reader.Item(SqlQueryText.gli())
                            Case SqlQueryText.glj()
                                structureBuff_DwMsizex.MaterialDisplay.List.Kanji.Aida = reader.Item(SqlQueryText.glj())
                            Case SqlQueryText.glk()
                                structureBuff_DwMsizex.MaterialDisplay.List.Kanji.Hi = reader.Item(SqlQueryText.glk())
                            Case SqlQueryText.gll()
                                structureBuff_DwMsizex.MaterialDisplay.FuseColumn.AN.Tate = reader.Item(SqlQueryText.gll())
                            Case SqlQueryText.glm()
                                structureBuff_DwMsizex.MaterialDisplay.FuseColumn.AN.Aida = reader.Item(SqlQueryText.glm())
                            Case SqlQueryText.gln()
                                structureBuff_DwMsizex.MaterialDisplay.FuseColumn.AN.Hi = reader.Item(SqlQueryText.gln())
                            Case SqlQueryText.glo()
                                structureBuff_DwMsizex.MaterialDisplay.JikuDetail.AN.Tate = reader.Item(SqlQueryText.glo())
                            Case SqlQueryText.glp()
                                structureBuff_DwMsizex.MaterialDisplay.JikuDetail.AN.Aida = reader.Item(SqlQueryText.glp())
                            Case SqlQueryText.glq()
                                structureBuff_DwMsizex.MaterialDisplay.JikuDetail.AN.Hi = reader.Item(SqlQueryText.glq())
                            Case SqlQueryText.glr()
                                structureBuff_DwMsizex.MaterialDisplay.List.AN.Tate = reader.Item(SqlQueryText.glr())
                            Case SqlQueryText.gls()
                                structureBuff_DwMsizex.MaterialDisplay.List.AN.Aida = reader.Item(SqlQueryText.gls())
                            Case SqlQueryText.glt()
                                structureBuff_DwMsizex.MaterialDisplay.List.AN.Hi = reader.Item(SqlQueryText.glt())
                            ' ItemHyoji has only a List part, mapped as one Kanji triple followed
                            ' by one AN triple.
                            Case SqlQueryText.glu()
                                structureBuff_DwMsizex.ItemHyoji.List.Kanji.Tate = reader.Item(SqlQueryText.glu())
                            Case SqlQueryText.glv()
                                structureBuff_DwMsizex.ItemHyoji.List.Kanji.Aida = reader.Item(SqlQueryText.glv())
                            Case SqlQueryText.glw()
                                structureBuff_DwMsizex.ItemHyoji.List.Kanji.Hi = reader.Item(SqlQueryText.glw())
                            Case SqlQueryText.glx()
                                structureBuff_DwMsizex.ItemHyoji.List.AN.Tate = reader.Item(SqlQueryText.glx())
                            Case SqlQueryText.gly()
                                structureBuff_DwMsizex.ItemHyoji.List.AN.Aida = reader.Item(SqlQueryText.gly())
                            Case SqlQueryText.glz()
                                structureBuff_DwMsizex.ItemHyoji.List.AN.Hi = reader.Item(SqlQueryText.glz())
                            ' The last three branches write fields directly on the structure
                            ' rather than inside a nested part. The HopStpMarkH column name comes
                            ' from kam, outside the g-prefixed run used for the other columns.
                            Case SqlQueryText.gma()
                                structureBuff_DwMsizex.HopStpMarkW = reader.Item(SqlQueryText.gma())
                            Case SqlQueryText.kam()
                                structureBuff_DwMsizex.HopStpMarkH = reader.Item(SqlQueryText.kam())
                            Case SqlQueryText.gmb()
                                structureBuff_DwMsizex.HopStpType2 = reader.Item(SqlQueryText.gmb())
                        End Select
                    End If

                Next ii
                ' Set only after every column has been examined, so reaching this line means a row
                ' existed and the loop completed without an exception.
                HasRows = True

            End If

            ' Closing here, on the normal path, frees the reader before the status is decided and
            ' before _command can be reused by another method. The Finally check then sees
            ' IsClosed and skips a second close.
            reader.Close()

            ' When the query returns no row, the status is 10000 and the structure is unchanged.
            ' This is the same value the general-exception branch returns, but this path leaves
            ' _lastErrorMessage untouched.
            If HasRows = False Then r = 10000

        Catch ex As SQLiteException

            ' A SQLite failure returns the exception's ErrorCode as the status, so the caller sees
            ' the SQLite result code rather than 10000. _lastErrorMessage is not updated in this
            ' branch.
            r = ex.ErrorCode

        Catch ex As Exception

            ' Any other exception, such as a failed implicit conversion during the column loop,
            ' stores its message for later retrieval. Fields assigned before the failure remain in
            ' the caller's structure.
            _lastErrorMessage = ex.Message
            r = 10000

        Finally

            ' Runs on every path. If an exception came after ExecuteReader but before the normal
            ' Close, the reader would still be open here and is closed. If ExecuteReader itself
            ' threw, reader is still Nothing and nothing is done.
            If reader IsNot Nothing AndAlso Not reader.IsClosed Then reader.Close()

        End Try

        ' Returns 0 when a row was found, 10000 when no row came back or a general exception
        ' occurred, or the SQLite ErrorCode. Callers test the result against 0 to know whether the
        ' structure was filled.
        Return r

    End Function


End Class
