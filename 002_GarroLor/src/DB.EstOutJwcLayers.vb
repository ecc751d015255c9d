' Reads the layer rows stored for one group code from the SQLite database into a 1-based array,
' then tops that array up from the program's default layer set so that the expected items get an
' entry. The work runs in three passes over shared local state. The reader loop fills RJList. An
' index pass records where particular item names landed. A merge pass clones each missing default
' item, borrowing group, layer, color and line values from a related loaded row found through
' those indexes. The array goes back to the caller ByRef, while the Integer return carries 0 or an
' error code; Option Strict Off is relied on for the untyped reader values and the Boolean
' comparisons and return below.
Option Strict Off
Option Explicit On

Imports System.Data.SQLite
Imports SCLib4

Partial Public Class DB

#Region "レイヤリングデータの操作　Jwc関連"

    ''' <summary>
    ''' Fills RJList with the layer entries for GroupLayerCode and returns 0 on success, a SQLite
    ''' error code when the query fails, or 10000 on any other failure or when nothing at all ends
    ''' up in the list. flagsave only chooses which of two layer SELECT texts is used; the group
    ''' filter and the merge logic are the same for both.
    ''' </summary>
    Private Function LoadLayers(ByVal GroupLayerCode As Integer, ByRef RJList() As FileFormat.EstOutJwcLayerxStructure _
                                , ByVal flagsave As Boolean) As Integer

        ' Reset first so that the early return below hands the caller an array holding only the
        ' unused element 0; entries are kept from index 1 upward.
        ReDim RJList(0)

        '戻り値を初期化
        Dim RetValue As Integer = 0

        '現在の描画平面上の個々の指定図形に適用するレイヤー設定を取得する
        Dim SelectJwcLayerSQL As String
        Dim SelectJwcCtrlSQL As String

        ' The two branches differ only in the layer query text; result columns are matched by name
        ' further down, so both texts must yield the same column names.
        If flagsave = True Then

            SelectJwcLayerSQL = Queries.SqlQueryText.ΐμ()
        Else
            SelectJwcLayerSQL = Queries.SqlQueryText.Δά()
        End If

        ' The group code is appended as text to the filter clause, so that clause must end where a
        ' number is expected.
        SelectJwcCtrlSQL = Queries.SqlQueryText.fse() & GroupLayerCode

        Dim SQL As String
        ' The full statement is prefix, layer part and filter part in that order; GetRecordNumber
        ' gets the same two parts so that its count matches the rows this statement returns.
        SQL = Queries.SqlQueryText.fsf() & SelectJwcLayerSQL & SelectJwcCtrlSQL

        Dim MaxValue As Integer
        ' This count sizes RJList up front; the reader loop later writes rows at indexes 1 upward.
        MaxValue = GetRecordNumber(SelectJwcLayerSQL, SelectJwcCtrlSQL)


        '該当がない場合
        If MaxValue < 1 Then
            ' False converts to the Integer 0 here, the same value a successful load returns, so a
            ' caller must tell the no-match case apart by RJList still holding only element 0.
            Return False
        Else
            ' Index 0 is left unused; slots 1..MaxValue are pre-filled so each slot holds an
            ' object even before the reader fills it.
            ReDim RJList(MaxValue)
            For i As Integer = 1 To MaxValue
                RJList(i) = New FileFormat.EstOutJwcLayerxStructure
            Next
        End If

        Dim DefSetDefaultEstOutjwc() As FileFormat.EstOutJwcCtrlxStructure

        ' Only element 1 of the default set and its OutJwc.Layer list are used below, as the
        ' catalog of item names the result should cover.
        DefSetDefaultEstOutjwc = DefaultDataSet.SetDefaultEstOutjwc


        ' Declared outside Try so the Finally block can close it whatever path is taken.
        Dim SQLDbDataReader As SQLiteDataReader = Nothing

        Try
            'SQL文の設定
            _command.CommandText = SQL


            'Layerデータ読込
            SQLDbDataReader = _command.ExecuteReader()

            'カウント用をクリア
            MaxValue = 0

            ' MaxValue was reset to 0 just above and now counts rows actually read, so from here
            ' on it is the index of the last filled slot rather than the pre-counted total.
            Do

                ' Read's return value is not looked at; the loop's only exit is the HasRows test
                ' that follows.
                SQLDbDataReader.Read()

                ' HasRows is a Boolean; under Option Strict Off it is compared with 0, so the test
                ' is true when the reader reports no rows.
                If SQLDbDataReader.HasRows = 0 Then
                    Exit Do
                End If

                'カウントを上げる
                MaxValue += 1

                ' A fresh record per row, so fields whose column is NULL or unmatched keep the
                ' structure's default values instead of the previous row's.
                Dim dRecord As New FileFormat.EstOutJwcLayerxStructure

                ' Columns are matched by name rather than position, so the query may return them
                ' in any order and columns with other names are ignored.
                For cnt As Integer = 0 To SQLDbDataReader.FieldCount - 1

                    ' NULL columns are skipped, leaving the field at its default.
                    If Not SQLDbDataReader.IsDBNull(cnt) Then

                        Select Case SQLDbDataReader.GetName(cnt)

                            Case Queries.SqlQueryText.ΔЌ()
                                dRecord.ItemName = CStr(SQLDbDataReader.Item(Queries.SqlQueryText.ΔЌ()))
                            Case Queries.SqlQueryText.ΔЎ()
                                dRecord.GroupName = CStr(SQLDbDataReader.Item(Queries.SqlQueryText.ΔЎ()))
                            Case Queries.SqlQueryText.ΔЏ()
                                dRecord.LayerName = CStr(SQLDbDataReader.Item(Queries.SqlQueryText.ΔЏ()))
                            Case Queries.SqlQueryText.ΔА()
                                ' ColorNo and LineNo take the raw column value with no explicit
                                ' cast; the conversion happens late-bound under Option Strict Off,
                                ' and a value that cannot convert throws into the generic Catch.
                                dRecord.ColorNo = SQLDbDataReader.Item(Queries.SqlQueryText.ΔА())
                            Case Queries.SqlQueryText.Βү()
                                dRecord.LineNo = SQLDbDataReader.Item(Queries.SqlQueryText.Βү())
                        End Select

                    End If

                Next

                '配列に追加
                RJList(MaxValue) = New FileFormat.EstOutJwcLayerxStructure(dRecord.ItemName, dRecord.GroupName, dRecord.LayerName _
                                                                     , dRecord.ColorNo, dRecord.LineNo)


            Loop

            'Layerデータ破棄
            SQLDbDataReader.Close()

            ' Each of the following holds the 1-based RJList index of the loaded row whose
            ' ItemName matched a given name, or 0 when no such row was read; the merge pass uses
            ' them to find a row to copy settings from.
            Dim 項目名ナンバー As Integer = 0
            Dim 微距離計測_ナンバー As Integer = 0
            Dim 微距離計測_交点_ナンバー As Integer = 0
            Dim 微距離計測_線上_ナンバー As Integer = 0
            Dim 微距離計測_フリー_ナンバー As Integer = 0

            Dim AXIS_R12_ナンバー As Integer = 0
            Dim AXIS_L12_ナンバー As Integer = 0
            Dim AXIS_L34_ナンバー As Integer = 0
            Dim AXIS_R34_ナンバー As Integer = 0
            Dim AXIS_LK_ナンバー As Integer = 0
            Dim AXIS_LT_ナンバー As Integer = 0
            Dim AXIS_RK_ナンバー As Integer = 0
            Dim AXIS_RT_ナンバー As Integer = 0
            Dim AXIS_O軸名_RT_ナンバー As Integer = 0
            Dim 範囲_ナンバー As Integer = 0
            Dim 三角形_線_ナンバー As Integer = 0
            Dim 三角形_線区分名称_ナンバー As Integer = 0
            Dim 三角形_第一計測点_ナンバー As Integer = 0
            Dim 三角形_第一計測値_ナンバー As Integer = 0
            Dim 三角形_第一計測値_単位名_ナンバー As Integer = 0
            Dim 三角形_第二計測点_ナンバー As Integer = 0
            Dim 三角形_第二計測値_ナンバー As Integer = 0
            Dim 三角形_第二計測値_単位名_ナンバー As Integer = 0
            Dim 第一計測離角_ナンバー As Integer = 0
            Dim 第二計測離角_ナンバー As Integer = 0
            Dim 第一計測角_ナンバー As Integer = 0
            Dim 第二計測角_ナンバー As Integer = 0
            Dim レール_AXIS軸名_RT_ナンバー As Integer = 0
            Dim レール_第一計測点_ナンバー As Integer = 0
            Dim レール_第二計測点_ナンバー As Integer = 0
            Dim レール_第一離角点_ナンバー As Integer = 0
            Dim レール_第二離角点_ナンバー As Integer = 0
            Dim z軸計測_KL_ナンバー As Integer = 0
            Dim z軸計測_GL_ナンバー As Integer = 0
            Dim z軸計測_高起点_ナンバー As Integer = 0
            Dim x軸計測_起点引数_ナンバー As Integer = 0
            Dim X軸計測_BL_ナンバー As Integer = 0
            Dim レール_離角_ナンバー As Integer = 0
            Dim X軸計測_DL_ナンバー As Integer = 0
            Dim PL7_ナンバー As Integer = 0
            Dim 第二自由装柱_ナンバー As Integer = 0

            ' Only rows read from the database are scanned here, since the merge has not appended
            ' anything yet; if two rows share a name, the later index wins.
            For ir = 1 To MaxValue

                Select Case RJList(ir).ItemName

                    ' This name fills two indexes at once. AXIS_R34 is also set by a later case,
                    ' so whichever of the two matching rows comes last in RJList decides AXIS_R34.
                    Case Queries.SqlQueryText.za()
                        項目名ナンバー = ir
                        AXIS_R34_ナンバー = ir
                    Case Queries.SqlQueryText.yr()
                        微距離計測_ナンバー = ir
                    Case Queries.SqlQueryText.yt()
                        微距離計測_交点_ナンバー = ir
                    Case Queries.SqlQueryText.yv()
                        微距離計測_線上_ナンバー = ir
                    Case Queries.SqlQueryText.yw()
                        微距離計測_フリー_ナンバー = ir
                    Case Queries.SqlQueryText.yx()
                        AXIS_R12_ナンバー = ir
                    Case Queries.SqlQueryText.yz()
                        AXIS_L12_ナンバー = ir
                    Case Queries.SqlQueryText.zb()
                        AXIS_L34_ナンバー = ir
                    Case Queries.SqlQueryText.abq()
                        AXIS_R34_ナンバー = ir
                    ' The same row feeds both the AXIS_LK and the レール_離角 lookups in the merge
                    ' pass.
                    Case Queries.SqlQueryText.zp()
                        AXIS_LK_ナンバー = ir
                        レール_離角_ナンバー = ir
                    Case Queries.SqlQueryText.zr()
                        AXIS_LT_ナンバー = ir
                    Case Queries.SqlQueryText.zs()
                        AXIS_RK_ナンバー = ir
                    Case Queries.SqlQueryText.zt()
                        AXIS_RT_ナンバー = ir
                    Case Queries.SqlQueryText.zu()
                        '2024/10/07
                        AXIS_O軸名_RT_ナンバー = ir
                    Case Queries.SqlQueryText.zv()
                        範囲_ナンバー = ir
                    Case Queries.SqlQueryText.zq()
                        三角形_線_ナンバー = ir
                    Case Queries.SqlQueryText.zw()
                        三角形_線区分名称_ナンバー = ir
                    Case Queries.SqlQueryText.abi()
                        三角形_第一計測点_ナンバー = ir
                    Case Queries.SqlQueryText.abj()
                        三角形_第一計測値_ナンバー = ir
                    Case Queries.SqlQueryText.abp()
                        三角形_第一計測値_単位名_ナンバー = ir
                    ' One row serves two lookups here as well, 三角形_第二計測点 and 第二自由装柱.
                    Case Queries.SqlQueryText.aai()
                        三角形_第二計測点_ナンバー = ir
                        第二自由装柱_ナンバー = ir
                    Case Queries.SqlQueryText.aak()
                        三角形_第二計測値_ナンバー = ir
                    Case Queries.SqlQueryText.aal()
                        三角形_第二計測値_単位名_ナンバー = ir
                    Case Queries.SqlQueryText.aam()
                        第一計測離角_ナンバー = ir
                    Case Queries.SqlQueryText.aan()
                        第二計測離角_ナンバー = ir
                    Case Queries.SqlQueryText.aao()
                        第一計測角_ナンバー = ir
                    Case Queries.SqlQueryText.aap()
                        第二計測角_ナンバー = ir
                    Case Queries.SqlQueryText.aaj()
                        レール_AXIS軸名_RT_ナンバー = ir
                    Case Queries.SqlQueryText.abh()
                        レール_第一計測点_ナンバー = ir
                    Case Queries.SqlQueryText.abc()
                        レール_第二計測点_ナンバー = ir
                    Case Queries.SqlQueryText.abe()
                        レール_第一離角点_ナンバー = ir
                    Case Queries.SqlQueryText.abd()
                        レール_第二離角点_ナンバー = ir
                    Case Queries.SqlQueryText.zc()
                        z軸計測_KL_ナンバー = ir
                    Case Queries.SqlQueryText.zd()
                        z軸計測_GL_ナンバー = ir
                    Case Queries.SqlQueryText.ze()
                        z軸計測_高起点_ナンバー = ir
                    Case Queries.SqlQueryText.zf()
                        x軸計測_起点引数_ナンバー = ir
                    Case Queries.SqlQueryText.aba()
                        X軸計測_BL_ナンバー = ir
                    Case Queries.SqlQueryText.abm()
                        X軸計測_DL_ナンバー = ir
                    Case Queries.SqlQueryText.abn()
                        PL7_ナンバー = ir

                End Select

            Next

            'RJListで存在しないアイテムがあればアイテムへの設定を追加する
            For j As Integer = 1 To UBound(DefSetDefaultEstOutjwc(1).OutJwc.Layer)

                ' When DrawLayerFuseJikuList is True each default item goes through the existence
                ' check; when it is False the items named in the long Case list are skipped
                ' outright, so only names outside that list can be appended.
                If BasicTool.DevelopmentFlag.DrawLayerFuseJikuList = True Then
                    '20170906追記
                Else

                    Select Case DefSetDefaultEstOutjwc(1).OutJwc.Layer(j).ItemName

                        Case Queries.SqlQueryText.acm(), Queries.SqlQueryText.acn(), Queries.SqlQueryText.aco(), _
                             Queries.SqlQueryText.acp(), Queries.SqlQueryText.acq(), Queries.SqlQueryText.jys(), _
                             Queries.SqlQueryText.acr(), Queries.SqlQueryText.acs(), Queries.SqlQueryText.act(), _
                             Queries.SqlQueryText.acu(), Queries.SqlQueryText.acv(), Queries.SqlQueryText.acw(), _
                             Queries.SqlQueryText.acx(), Queries.SqlQueryText.acy(), Queries.SqlQueryText.acz(), _
                             Queries.SqlQueryText.ada(), Queries.SqlQueryText.adb(), Queries.SqlQueryText.adc(), _
                             Queries.SqlQueryText.ade(), Queries.SqlQueryText.adf(), Queries.SqlQueryText.adg(), _
                             Queries.SqlQueryText.adh(), Queries.SqlQueryText.adi(), Queries.SqlQueryText.adj(), _
                             Queries.SqlQueryText.adk(), Queries.SqlQueryText.adl(), Queries.SqlQueryText.adm(), _
                             Queries.SqlQueryText.adn(), Queries.SqlQueryText.ado(), Queries.SqlQueryText.adq(), _
                             Queries.SqlQueryText.adp(), Queries.SqlQueryText.adr(), Queries.SqlQueryText.ads(), _
                             Queries.SqlQueryText.adt(), Queries.SqlQueryText.adu(), Queries.SqlQueryText.adv(), _
                             Queries.SqlQueryText.adw(), Queries.SqlQueryText.jyt(), Queries.SqlQueryText.adx(), _
                             Queries.SqlQueryText.ady(), Queries.SqlQueryText.adz(), Queries.SqlQueryText.aea(), _
                             Queries.SqlQueryText.aeb(), Queries.SqlQueryText.aec(), Queries.SqlQueryText.aed(), _
                             Queries.SqlQueryText.aee(), Queries.SqlQueryText.aef(), Queries.SqlQueryText.aeg(), _
                             Queries.SqlQueryText.aeh(), Queries.SqlQueryText.aei(), Queries.SqlQueryText.aej(), _
                             Queries.SqlQueryText.aek(), Queries.SqlQueryText.ael(), Queries.SqlQueryText.aem(), _
                             Queries.SqlQueryText.aen(), Queries.SqlQueryText.aeo(), Queries.SqlQueryText.aep(), _
                             Queries.SqlQueryText.aeq(), Queries.SqlQueryText.aer(), Queries.SqlQueryText.aes(), _
                             Queries.SqlQueryText.aet(), Queries.SqlQueryText.aeu(), Queries.SqlQueryText.aev(), _
                             Queries.SqlQueryText.aew(), Queries.SqlQueryText.aex()
                            ' Continue For moves to the next default item, so in this mode a
                            ' listed item is not added even if the database lacks it.
                            Continue For

                    End Select

                End If

                ' Existence is checked against the current MaxValue, which grows as defaults are
                ' appended, so a name occurring twice in the default list is added only once.
                Dim existflag As Boolean = False

                For k As Integer = 1 To MaxValue
                    If RJList(k).ItemName = DefSetDefaultEstOutjwc(1).OutJwc.Layer(j).ItemName Then
                        existflag = True
                        Exit For
                    End If
                Next

                If existflag = False Then

                    ' 0 means no related loaded row; the default entry is then appended unchanged.
                    Dim groupcode As Integer = 0

                    ' Each default item name is mapped to the index of a loaded row whose settings
                    ' it should borrow. Several names share one source row, for example many map
                    ' to X軸計測_DL or PL7. A name not listed here leaves groupcode at 0.
                    Select Case DefSetDefaultEstOutjwc(1).OutJwc.Layer(j).ItemName

                        ' abq is the only case here that is outside the skip list above, so with
                        ' the development flag off it is the only item that can borrow settings;
                        ' the other cases are reached only when the flag is True.
                        Case Queries.SqlQueryText.abq()
                            ' 項目名ナンバー comes from the za row, so a missing abq item takes that
                            ' row's values.
                            groupcode = 項目名ナンバー
                        Case Queries.SqlQueryText.acm()
                            groupcode = 微距離計測_ナンバー
                        Case Queries.SqlQueryText.acn()
                            groupcode = 微距離計測_交点_ナンバー
                        Case Queries.SqlQueryText.aco()
                            groupcode = 微距離計測_線上_ナンバー
                        Case Queries.SqlQueryText.acp()
                            groupcode = 微距離計測_フリー_ナンバー
                        Case Queries.SqlQueryText.acq()
                            groupcode = AXIS_R12_ナンバー
                        Case Queries.SqlQueryText.jys()
                            groupcode = AXIS_L12_ナンバー
                        Case Queries.SqlQueryText.acr()
                            groupcode = AXIS_L34_ナンバー
                        Case Queries.SqlQueryText.acs()
                            groupcode = AXIS_R34_ナンバー
                        Case Queries.SqlQueryText.act()
                            groupcode = AXIS_LK_ナンバー
                        Case Queries.SqlQueryText.acu()
                            groupcode = AXIS_LT_ナンバー
                        Case Queries.SqlQueryText.acv()
                            groupcode = AXIS_RK_ナンバー
                        Case Queries.SqlQueryText.acw()
                            groupcode = AXIS_RT_ナンバー
                        Case Queries.SqlQueryText.acx()
                            groupcode = AXIS_O軸名_RT_ナンバー
                        Case Queries.SqlQueryText.acy()
                            groupcode = 範囲_ナンバー
                        Case Queries.SqlQueryText.acz()
                            groupcode = 三角形_線_ナンバー
                        Case Queries.SqlQueryText.ada()
                            groupcode = 三角形_線区分名称_ナンバー
                        Case Queries.SqlQueryText.adb()
                            groupcode = 三角形_第一計測点_ナンバー
                        Case Queries.SqlQueryText.adc()
                            groupcode = 三角形_第一計測値_ナンバー
                        Case Queries.SqlQueryText.ade()
                            groupcode = 三角形_第一計測値_単位名_ナンバー
                        Case Queries.SqlQueryText.adf()
                            groupcode = 三角形_第二計測点_ナンバー
                        Case Queries.SqlQueryText.adg()
                            groupcode = 三角形_第二計測値_ナンバー
                        Case Queries.SqlQueryText.adh()
                            groupcode = 三角形_第二計測値_単位名_ナンバー
                        Case Queries.SqlQueryText.adi()
                            groupcode = 第一計測離角_ナンバー
                        Case Queries.SqlQueryText.adj()
                            groupcode = 第二計測離角_ナンバー
                        Case Queries.SqlQueryText.adk()
                            groupcode = 第一計測角_ナンバー
                        Case Queries.SqlQueryText.adl()
                            groupcode = 第二計測角_ナンバー
                        Case Queries.SqlQueryText.adm()
                            groupcode = レール_AXIS軸名_RT_ナンバー
                        Case Queries.SqlQueryText.adn()
                            groupcode = レール_第一計測点_ナンバー
                        Case Queries.SqlQueryText.ado()
                            groupcode = レール_第二計測点_ナンバー
                        Case Queries.SqlQueryText.adq()
                            groupcode = レール_第一離角点_ナンバー
                        Case Queries.SqlQueryText.adp()
                            groupcode = レール_第二離角点_ナンバー
                        ' adp, adr and ads all borrow from the same レール_第二離角点 row.
                        Case Queries.SqlQueryText.adr()
                            groupcode = レール_第二離角点_ナンバー
                        Case Queries.SqlQueryText.ads()
                            groupcode = レール_第二離角点_ナンバー
                        ' adt borrows from the AXIS_L34 row, not from a レール row like its
                        ' neighbours.
                        Case Queries.SqlQueryText.adt()
                            groupcode = AXIS_L34_ナンバー
                        Case Queries.SqlQueryText.adu()
                            groupcode = z軸計測_KL_ナンバー
                        Case Queries.SqlQueryText.adv()
                            groupcode = z軸計測_GL_ナンバー
                        Case Queries.SqlQueryText.adw()
                            groupcode = z軸計測_高起点_ナンバー
                        Case Queries.SqlQueryText.jyt()
                            groupcode = x軸計測_起点引数_ナンバー
                        Case Queries.SqlQueryText.adx()
                            groupcode = X軸計測_BL_ナンバー
                        Case Queries.SqlQueryText.ady()
                            groupcode = AXIS_LK_ナンバー
                        Case Queries.SqlQueryText.adz()
                            groupcode = レール_離角_ナンバー
                        Case Queries.SqlQueryText.aea()
                            groupcode = X軸計測_DL_ナンバー
                        Case Queries.SqlQueryText.aeb()
                            groupcode = X軸計測_DL_ナンバー
                        Case Queries.SqlQueryText.aec()
                            groupcode = PL7_ナンバー
                        Case Queries.SqlQueryText.aed()
                            groupcode = PL7_ナンバー
                        Case Queries.SqlQueryText.aee()
                            groupcode = X軸計測_DL_ナンバー
                        Case Queries.SqlQueryText.aef()
                            groupcode = X軸計測_DL_ナンバー
                        Case Queries.SqlQueryText.aeg()
                            groupcode = PL7_ナンバー
                        Case Queries.SqlQueryText.aeh()
                            groupcode = PL7_ナンバー
                        Case Queries.SqlQueryText.aei()
                            groupcode = X軸計測_DL_ナンバー
                        Case Queries.SqlQueryText.aej()
                            groupcode = PL7_ナンバー
                        Case Queries.SqlQueryText.aek()
                            groupcode = PL7_ナンバー
                        Case Queries.SqlQueryText.ael()
                            groupcode = 三角形_第二計測点_ナンバー
                        Case Queries.SqlQueryText.aem()
                            groupcode = 第二自由装柱_ナンバー
                        Case Queries.SqlQueryText.aen()
                            groupcode = X軸計測_DL_ナンバー
                        Case Queries.SqlQueryText.aeo()
                            groupcode = X軸計測_DL_ナンバー
                        Case Queries.SqlQueryText.aep()
                            groupcode = PL7_ナンバー
                        Case Queries.SqlQueryText.aeq()
                            groupcode = PL7_ナンバー
                        Case Queries.SqlQueryText.aer()
                            groupcode = X軸計測_DL_ナンバー
                        Case Queries.SqlQueryText.aes()
                            groupcode = X軸計測_DL_ナンバー
                        Case Queries.SqlQueryText.aet()
                            groupcode = PL7_ナンバー
                        Case Queries.SqlQueryText.aeu()
                            groupcode = PL7_ナンバー
                        Case Queries.SqlQueryText.aev()
                            groupcode = X軸計測_DL_ナンバー
                        Case Queries.SqlQueryText.aew()
                            groupcode = PL7_ナンバー
                        Case Queries.SqlQueryText.aex()
                            groupcode = PL7_ナンバー
                    End Select

                    Dim EstOutJwcData As New FileFormat.EstOutJwcLayerxStructure

                    ' The clone replaces the New object from the line above and keeps the
                    ' default's ItemName and any fields not overwritten below.
                    EstOutJwcData = DefSetDefaultEstOutjwc(1).OutJwc.Layer(j).Clone

                    ' Example: if three rows were read and row 2 has the zp name, AXIS_LK_ナンバー is
                    ' 2; a missing act item gets groupcode 2, takes group, layer, color and line
                    ' from RJList(2), and is appended as RJList(4) with MaxValue becoming 4.
                    If groupcode > 0 Then

                        ' For the abq item only color and line are borrowed; it keeps the
                        ' default's group and layer names.
                        If DefSetDefaultEstOutjwc(1).OutJwc.Layer(j).ItemName = Queries.SqlQueryText.abq() Then
                            EstOutJwcData.ColorNo = RJList(groupcode).ColorNo  '色
                            EstOutJwcData.LineNo = RJList(groupcode).LineNo   '線
                        Else
                            EstOutJwcData.GroupName = RJList(groupcode).GroupName  'レイヤーグループ名
                            EstOutJwcData.LayerName = RJList(groupcode).LayerName  'レイヤー名
                            EstOutJwcData.ColorNo = RJList(groupcode).ColorNo  '色
                            EstOutJwcData.LineNo = RJList(groupcode).LineNo   '線
                        End If

                    End If

                    ' Slots are appended one at a time; ReDim Preserve keeps the loaded and
                    ' earlier appended entries, and MaxValue stays equal to the last used index.
                    MaxValue += 1
                    ReDim Preserve RJList(MaxValue)
                    ' A new structure is built from the five fields rather than storing the clone
                    ' itself.
                    RJList(MaxValue) = New FileFormat.EstOutJwcLayerxStructure(EstOutJwcData.ItemName, EstOutJwcData.GroupName _
                                                                             , EstOutJwcData.LayerName, EstOutJwcData.ColorNo _
                                                                             , EstOutJwcData.LineNo)

                End If

            Next

            ' Reached when the reader yielded no rows and no default item was appended; that empty
            ' list is reported with 10000.
            If MaxValue = 0 Then
                RetValue = 10000
            End If

        Catch ex As SQLiteException
            ' A database error returns SQLite's own code; RJList keeps whatever was filled before
            ' the error.
            RetValue = ex.ErrorCode
        Catch ex As Exception
            ' Other exceptions, such as a failed conversion of ColorNo or LineNo, keep their
            ' message in _lastErrorMessage and return 10000, the same code as the empty result
            ' above.
            _lastErrorMessage = ex.Message
            RetValue = 10000
        Finally
            ' Closes the reader only when an exception left it open; on the normal path it was
            ' already closed before the index pass.
            If SQLDbDataReader IsNot Nothing AndAlso Not SQLDbDataReader.IsClosed Then
                SQLDbDataReader.Close()
            End If
        End Try

        ' 0 when the list was built, otherwise the code set above; RJList reaches the caller
        ' through ByRef in either case.
        Return RetValue

    End Function


#End Region

End Class
