Option Strict On
Option Explicit On

Namespace My.Resources

    ''' <summary>The project's string resources (My Project\Resources.resx).</summary>
    <Global.Microsoft.VisualBasic.HideModuleName()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("GarroLor.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property Atu() As String
            Get
                Return ResourceManager.GetString("Atu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BackupNameSuffix() As String
            Get
                Return ResourceManager.GetString("BackupNameSuffix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ColumnKeyName() As String
            Get
                Return ResourceManager.GetString("ColumnKeyName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandColumnValue() As String
            Get
                Return ResourceManager.GetString("CommandColumnValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandDeleteFrom() As String
            Get
                Return ResourceManager.GetString("CommandDeleteFrom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandDropTable() As String
            Get
                Return ResourceManager.GetString("CommandDropTable", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandQuoteEnd() As String
            Get
                Return ResourceManager.GetString("CommandQuoteEnd", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandSelectCount() As String
            Get
                Return ResourceManager.GetString("CommandSelectCount", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandSelectFrom() As String
            Get
                Return ResourceManager.GetString("CommandSelectFrom", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandSelectSuffix() As String
            Get
                Return ResourceManager.GetString("CommandSelectSuffix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandSet() As String
            Get
                Return ResourceManager.GetString("CommandSet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandSetColumn() As String
            Get
                Return ResourceManager.GetString("CommandSetColumn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandTableExists() As String
            Get
                Return ResourceManager.GetString("CommandTableExists", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandTransactionCommit() As String
            Get
                Return ResourceManager.GetString("CommandTransactionCommit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandUpdate() As String
            Get
                Return ResourceManager.GetString("CommandUpdate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandUpdateRecord() As String
            Get
                Return ResourceManager.GetString("CommandUpdateRecord", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandUpdateRecordSet() As String
            Get
                Return ResourceManager.GetString("CommandUpdateRecordSet", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandUpdateSetAll() As String
            Get
                Return ResourceManager.GetString("CommandUpdateSetAll", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandWhere() As String
            Get
                Return ResourceManager.GetString("CommandWhere", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandWhereClause() As String
            Get
                Return ResourceManager.GetString("CommandWhereClause", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ConnectStringFormat() As String
            Get
                Return ResourceManager.GetString("ConnectStringFormat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DBPassword() As String
            Get
                Return ResourceManager.GetString("DBPassword", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property drop_option() As String
            Get
                Return ResourceManager.GetString("drop_option", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property drop_table_if_exists() As String
            Get
                Return ResourceManager.GetString("drop_table_if_exists", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property E1103() As String
            Get
                Return ResourceManager.GetString("E1103", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EAKSBZ() As String
            Get
                Return ResourceManager.GetString("EAKSBZ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EANKCA() As String
            Get
                Return ResourceManager.GetString("EANKCA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EANKDD() As String
            Get
                Return ResourceManager.GetString("EANKDD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EANKE1() As String
            Get
                Return ResourceManager.GetString("EANKE1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EANKE2() As String
            Get
                Return ResourceManager.GetString("EANKE2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EANKL1() As String
            Get
                Return ResourceManager.GetString("EANKL1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EANKL2() As String
            Get
                Return ResourceManager.GetString("EANKL2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EANKLL() As String
            Get
                Return ResourceManager.GetString("EANKLL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EANKN1() As String
            Get
                Return ResourceManager.GetString("EANKN1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EANKN2() As String
            Get
                Return ResourceManager.GetString("EANKN2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EBPLPAT() As String
            Get
                Return ResourceManager.GetString("EBPLPAT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ECOLTYPE() As String
            Get
                Return ResourceManager.GetString("ECOLTYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ENOPASSMM() As String
            Get
                Return ResourceManager.GetString("ENOPASSMM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ETUT() As String
            Get
                Return ResourceManager.GetString("ETUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property fugo() As String
            Get
                Return ResourceManager.GetString("fugo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HistoryDBName() As String
            Get
                Return ResourceManager.GetString("HistoryDBName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HistoryNameSuffix() As String
            Get
                Return ResourceManager.GetString("HistoryNameSuffix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property hn1atu() As String
            Get
                Return ResourceManager.GetString("hn1atu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property hn1lng() As String
            Get
                Return ResourceManager.GetString("hn1lng", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property hn2atu() As String
            Get
                Return ResourceManager.GetString("hn2atu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property hn2lng() As String
            Get
                Return ResourceManager.GetString("hn2lng", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property hoko() As String
            Get
                Return ResourceManager.GetString("hoko", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property htyp() As String
            Get
                Return ResourceManager.GetString("htyp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property insert_into() As String
            Get
                Return ResourceManager.GetString("insert_into", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property jyu() As String
            Get
                Return ResourceManager.GetString("jyu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property kr13() As String
            Get
                Return ResourceManager.GetString("kr13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1DATANA() As String
            Get
                Return ResourceManager.GetString("L1DATANA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1FUGO() As String
            Get
                Return ResourceManager.GetString("L1FUGO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1FUGONA() As String
            Get
                Return ResourceManager.GetString("L1FUGONA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1FUGOWARIATE() As String
            Get
                Return ResourceManager.GetString("L1FUGOWARIATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1HUKUKE1() As String
            Get
                Return ResourceManager.GetString("L1HUKUKE1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1HUKUNO() As String
            Get
                Return ResourceManager.GetString("L1HUKUNO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1KAIS() As String
            Get
                Return ResourceManager.GetString("L1KAIS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1KAISATU() As String
            Get
                Return ResourceManager.GetString("L1KAISATU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1KAISJYUHUKU() As String
            Get
                Return ResourceManager.GetString("L1KAISJYUHUKU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1KAISO() As String
            Get
                Return ResourceManager.GetString("L1KAISO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1MARU() As String
            Get
                Return ResourceManager.GetString("L1MARU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1PASSTYPE() As String
            Get
                Return ResourceManager.GetString("L1PASSTYPE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1SYORIKANO() As String
            Get
                Return ResourceManager.GetString("L1SYORIKANO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1SYUKE1() As String
            Get
                Return ResourceManager.GetString("L1SYUKE1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1SYUKE2() As String
            Get
                Return ResourceManager.GetString("L1SYUKE2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1SYUNON() As String
            Get
                Return ResourceManager.GetString("L1SYUNON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property L1SYUSYU() As String
            Get
                Return ResourceManager.GetString("L1SYUSYU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property lpare() As String
            Get
                Return ResourceManager.GetString("lpare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property maxdtek_kei1() As String
            Get
                Return ResourceManager.GetString("maxdtek_kei1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property maxdtek_kei2() As String
            Get
                Return ResourceManager.GetString("maxdtek_kei2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property maxdtek_pit() As String
            Get
                Return ResourceManager.GetString("maxdtek_pit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property maxutek_kei1() As String
            Get
                Return ResourceManager.GetString("maxutek_kei1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property maxutek_kei2() As String
            Get
                Return ResourceManager.GetString("maxutek_kei2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property maxutek_pit() As String
            Get
                Return ResourceManager.GetString("maxutek_pit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mcdtek_kei1() As String
            Get
                Return ResourceManager.GetString("mcdtek_kei1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mcdtek_kei2() As String
            Get
                Return ResourceManager.GetString("mcdtek_kei2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mcdtek_pit() As String
            Get
                Return ResourceManager.GetString("mcdtek_pit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mcutek_kei1() As String
            Get
                Return ResourceManager.GetString("mcutek_kei1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mcutek_kei2() As String
            Get
                Return ResourceManager.GetString("mcutek_kei2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property mcutek_pit() As String
            Get
                Return ResourceManager.GetString("mcutek_pit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property medtek_kei1() As String
            Get
                Return ResourceManager.GetString("medtek_kei1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property medtek_kei2() As String
            Get
                Return ResourceManager.GetString("medtek_kei2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property medtek_pit() As String
            Get
                Return ResourceManager.GetString("medtek_pit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property meutek_kei1() As String
            Get
                Return ResourceManager.GetString("meutek_kei1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property meutek_kei2() As String
            Get
                Return ResourceManager.GetString("meutek_kei2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property meutek_pit() As String
            Get
                Return ResourceManager.GetString("meutek_pit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rec_activeflag() As String
            Get
                Return ResourceManager.GetString("rec_activeflag", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rpare() As String
            Get
                Return ResourceManager.GetString("rpare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg0() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg1() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg10() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg100() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg10000() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg10000", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg101() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg11() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg12() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg13() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg14() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg15() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg16() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg17() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg18() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg19() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg2() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg20() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg21() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg22() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg23() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg24() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg25() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg26() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg3() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg4() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg5() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg6() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg7() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg8() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property rs_ErrMsg9() As String
            Get
                Return ResourceManager.GetString("rs_ErrMsg9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property saydtek_kei1() As String
            Get
                Return ResourceManager.GetString("saydtek_kei1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property saydtek_kei2() As String
            Get
                Return ResourceManager.GetString("saydtek_kei2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property saydtek_pit() As String
            Get
                Return ResourceManager.GetString("saydtek_pit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sayutek_kei1() As String
            Get
                Return ResourceManager.GetString("sayutek_kei1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sayutek_kei2() As String
            Get
                Return ResourceManager.GetString("sayutek_kei2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sayutek_pit() As String
            Get
                Return ResourceManager.GetString("sayutek_pit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property scdtek_kei1() As String
            Get
                Return ResourceManager.GetString("scdtek_kei1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property scdtek_kei2() As String
            Get
                Return ResourceManager.GetString("scdtek_kei2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property scdtek_pit() As String
            Get
                Return ResourceManager.GetString("scdtek_pit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property scutek_kei1() As String
            Get
                Return ResourceManager.GetString("scutek_kei1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property scutek_kei2() As String
            Get
                Return ResourceManager.GetString("scutek_kei2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property scutek_pit() As String
            Get
                Return ResourceManager.GetString("scutek_pit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sedtek_kei1() As String
            Get
                Return ResourceManager.GetString("sedtek_kei1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sedtek_kei2() As String
            Get
                Return ResourceManager.GetString("sedtek_kei2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property sedtek_pit() As String
            Get
                Return ResourceManager.GetString("sedtek_pit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property select_from() As String
            Get
                Return ResourceManager.GetString("select_from", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property select_from_tblconvcomn() As String
            Get
                Return ResourceManager.GetString("select_from_tblconvcomn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property semicolon() As String
            Get
                Return ResourceManager.GetString("semicolon", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property seutek_kei1() As String
            Get
                Return ResourceManager.GetString("seutek_kei1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property seutek_kei2() As String
            Get
                Return ResourceManager.GetString("seutek_kei2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property seutek_pit() As String
            Get
                Return ResourceManager.GetString("seutek_pit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property syu() As String
            Get
                Return ResourceManager.GetString("syu", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tablefilename_suffix() As String
            Get
                Return ResourceManager.GetString("tablefilename_suffix", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tblconvcomn() As String
            Get
                Return ResourceManager.GetString("tblconvcomn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tblconvcomn_drop() As String
            Get
                Return ResourceManager.GetString("tblconvcomn_drop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tblconvcomn_insert() As String
            Get
                Return ResourceManager.GetString("tblconvcomn_insert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tblid() As String
            Get
                Return ResourceManager.GetString("tblid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tblid_highpramid() As String
            Get
                Return ResourceManager.GetString("tblid_highpramid", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tblid_paramname() As String
            Get
                Return ResourceManager.GetString("tblid_paramname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tblnm() As String
            Get
                Return ResourceManager.GetString("tblnm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tblnm_highpramname() As String
            Get
                Return ResourceManager.GetString("tblnm_highpramname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tblnm_paramname() As String
            Get
                Return ResourceManager.GetString("tblnm_paramname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tblslabhaikin() As String
            Get
                Return ResourceManager.GetString("tblslabhaikin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property tblslabhaikin_id() As String
            Get
                Return ResourceManager.GetString("tblslabhaikin_id", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property useflg() As String
            Get
                Return ResourceManager.GetString("useflg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property useflg_highpramname() As String
            Get
                Return ResourceManager.GetString("useflg_highpramname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property useflg_paramname() As String
            Get
                Return ResourceManager.GetString("useflg_paramname", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property values() As String
            Get
                Return ResourceManager.GetString("values", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property 節点位置補正() As String
            Get
                Return ResourceManager.GetString("節点位置補正", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property 繰り返し() As String
            Get
                Return ResourceManager.GetString("繰り返し", resourceCulture)
            End Get
        End Property

        ''' <summary>A keyed string table that no file holds: every key gives the blank placeholder.</summary>
        Friend Function _Common(ByVal key As String) As String
            Return Global.Queries.HiddenTable.B
        End Function
    End Module
End Namespace
