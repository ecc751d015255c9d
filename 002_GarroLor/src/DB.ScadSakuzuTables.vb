' Runs a fixed batch of 24 SQL statements through the class's shared _command field. A flag
' chooses one of two lists of 24 text entries, and each entry is spliced into its own statement
' template. ExecuteScripts first fills tt with the chosen entries, then builds ss from
' Queries.SqlQueryText fragments so that ss(i) embeds tt(i), and finally executes ss(1) to ss(24)
' in order. When a statement reports a negative count, the matching tt entry goes to DeleteFrom,
' and entries containing the gmd text then go through RecordExists and possibly UpdateFieldWhere.
' The caller gets True if the loop completes, or False if an exception is raised while it runs.
Partial Public Class DB

    ''' <summary>
    ''' Returns True when all 24 statements and their follow-up calls complete without an exception,
    ''' otherwise False. primarySet only picks which list fills tt; the templates in ss are the same
    ''' for both values, so the two lists must keep the same length and order for each template to
    ''' receive the intended entry. Because _command is reused, its CommandText is left holding the
    ''' last statement that ran.
    ''' </summary>
    Private Function ExecuteScripts(ByVal primarySet As Boolean) As Boolean
        ' Starts as True and only the Catch block lowers it, so a run where statements report
        ' negative counts but nothing throws still returns True.
        Dim ret As Boolean = True
        ' Upper bound shared by both arrays and the execution loop; each fill branch and the
        ' template block are written for exactly this value, so changing it means adding or
        ' removing entries in all three places together.
        Dim f As Integer = 24
        ' VB array bounds are inclusive, so f = 24 gives 25 slots numbered 0 to 24; slot 0 is
        ' never filled and only slots 1 to 24 are read.
        Dim tt(f) As String
        ' Finished statement texts, indexed in step with tt so that ss(i) is the statement built
        ' around tt(i); slot 0 stays Nothing as in tt.
        Dim ss(f) As String
        ' Each step below increments before assigning, which is why the first entry lands in slot
        ' 1 rather than 0.
        Dim i As Integer = 0
        ' Declared here so that Catch er reuses this variable; the caught exception is not
        ' inspected afterwards.
        Dim er As Exception

        ' Both branches store exactly 24 entries. Position k in either list is paired with the
        ' same ss template, so the lists correspond position by position.
        If primarySet Then
            i += 1
            ' After this line i is 1 and tt(1) holds the gmc text; after the branch's last line i
            ' is 24, matching f.
            tt(i) = Queries.SqlQueryText.gmc()
            i += 1
            tt(i) = Queries.SqlQueryText.fch()
            i += 1
            tt(i) = Queries.SqlQueryText.etb()
            i += 1
            tt(i) = Queries.SqlQueryText.µш()
            i += 1
            tt(i) = Queries.SqlQueryText.µб()
            i += 1
            tt(i) = Queries.SqlQueryText.µЩ()
            i += 1
            tt(i) = Queries.SqlQueryText.µС()
            i += 1
            tt(i) = Queries.SqlQueryText.epn()
            i += 1
            tt(i) = Queries.SqlQueryText.efk()
            i += 1
            tt(i) = Queries.SqlQueryText.efg()
            i += 1
            tt(i) = Queries.SqlQueryText.eff()
            i += 1
            tt(i) = Queries.SqlQueryText.ecd()
            i += 1
            tt(i) = Queries.SqlQueryText.eby()
            i += 1
            tt(i) = Queries.SqlQueryText.dkg()
            i += 1
            tt(i) = Queries.SqlQueryText.dkc()
            i += 1
            tt(i) = Queries.SqlQueryText.ddt()
            i += 1
            tt(i) = Queries.SqlQueryText.dck()
            i += 1
            tt(i) = Queries.SqlQueryText.dbh()
            i += 1
            tt(i) = Queries.SqlQueryText.cvw()
            i += 1
            tt(i) = Queries.SqlQueryText.cvl()
            i += 1
            tt(i) = Queries.SqlQueryText.cuu()
            i += 1
            tt(i) = Queries.SqlQueryText.cug()
            i += 1
            tt(i) = Queries.SqlQueryText.ctv()
            i += 1
            ' Twenty-fourth and last entry of this list; a further entry would raise
            ' IndexOutOfRangeException, which occurs outside the Try and so reaches the caller
            ' instead of producing False.
            tt(i) = Queries.SqlQueryText.csy()
        Else
            ' List used when primarySet is False; its first entry comes from gmd, the same call
            ' whose text the execution loop later searches for with InStr before the RecordExists
            ' and UpdateFieldWhere step.
            i += 1
            tt(i) = Queries.SqlQueryText.gmd()
            i += 1
            tt(i) = Queries.SqlQueryText.fci()
            i += 1
            tt(i) = Queries.SqlQueryText.etc()
            i += 1
            tt(i) = Queries.SqlQueryText.µщ()
            i += 1
            tt(i) = Queries.SqlQueryText.µв()
            i += 1
            tt(i) = Queries.SqlQueryText.µЪ()
            i += 1
            tt(i) = Queries.SqlQueryText.µТ()
            i += 1
            tt(i) = Queries.SqlQueryText.epo()
            i += 1
            tt(i) = Queries.SqlQueryText.efl()
            i += 1
            tt(i) = Queries.SqlQueryText.efh()
            i += 1
            ' Position 11 of this list; whatever this call returns is spliced into ss(11) exactly
            ' as eff's text is in the other list, since the templates do not depend on primarySet.
            tt(i) = Queries.SqlQueryText.jzu()
            i += 1
            tt(i) = Queries.SqlQueryText.ece()
            i += 1
            tt(i) = Queries.SqlQueryText.ebz()
            i += 1
            tt(i) = Queries.SqlQueryText.dkh()
            i += 1
            tt(i) = Queries.SqlQueryText.dkd()
            i += 1
            tt(i) = Queries.SqlQueryText.ddu()
            i += 1
            tt(i) = Queries.SqlQueryText.dcl()
            i += 1
            tt(i) = Queries.SqlQueryText.dbi()
            i += 1
            tt(i) = Queries.SqlQueryText.cvx()
            i += 1
            tt(i) = Queries.SqlQueryText.cvm()
            i += 1
            tt(i) = Queries.SqlQueryText.cuv()
            i += 1
            tt(i) = Queries.SqlQueryText.cuh()
            i += 1
            tt(i) = Queries.SqlQueryText.ctw()
            i += 1
            ' tt(24), consumed by the last template line and the last loop step.
            tt(i) = Queries.SqlQueryText.csz()
        End If

        ' Reset so the templates walk the same positions 1 to 24 as the fill; without it i would
        ' stay at 24, the first template would write to ss(25), and an IndexOutOfRangeException
        ' would escape the method.
        i = 0
        ' Each template has the shape gme, then tt(i), then gmf and gmg, then statement-specific
        ' fragments and a closing fragment. The & operator treats a Nothing tt(i) as an empty
        ' string, so a missing entry yields a statement without it rather than an error here.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.gmh() & Queries.SqlQueryText.gmi() & Queries.SqlQueryText.gmj() & Queries.SqlQueryText.gmk() & Queries.SqlQueryText.gml() & Queries.SqlQueryText.gmm() & Queries.SqlQueryText.gmn() & Queries.SqlQueryText.gmo()
        ' ss(2) closes with gmo like ss(1); gmo ends 11 of the 24 templates, while the rest end in
        ' hcr, hcu, hdu, gwm, hls, hnv or hny.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.gmp() & Queries.SqlQueryText.gmq() & Queries.SqlQueryText.gmr() & Queries.SqlQueryText.gms() & Queries.SqlQueryText.gmt() & Queries.SqlQueryText.gmu() & Queries.SqlQueryText.gmv() & Queries.SqlQueryText.gmw() & Queries.SqlQueryText.gmx() & Queries.SqlQueryText.gmy() & Queries.SqlQueryText.gmz() & Queries.SqlQueryText.gna() & Queries.SqlQueryText.gnb() & Queries.SqlQueryText.gnc() & Queries.SqlQueryText.gnd() & Queries.SqlQueryText.gne() & Queries.SqlQueryText.gnf() & Queries.SqlQueryText.kan() & Queries.SqlQueryText.gng() & Queries.SqlQueryText.gnh() & Queries.SqlQueryText.gni() & Queries.SqlQueryText.gnj() & Queries.SqlQueryText.gnk() & Queries.SqlQueryText.gnl() & Queries.SqlQueryText.gnm() & Queries.SqlQueryText.gnn() & Queries.SqlQueryText.gno() & Queries.SqlQueryText.gnp() & Queries.SqlQueryText.gnq() & Queries.SqlQueryText.gnr() & Queries.SqlQueryText.gns() & Queries.SqlQueryText.gnt() & Queries.SqlQueryText.gnu() & Queries.SqlQueryText.gnv() & Queries.SqlQueryText.gnw() & Queries.SqlQueryText.gnx() & Queries.SqlQueryText.gny() & Queries.SqlQueryText.gnz() & Queries.SqlQueryText.goa() & Queries.SqlQueryText.gob() & Queries.SqlQueryText.goc() & Queries.SqlQueryText.god() & Queries.SqlQueryText.goe() & Queries.SqlQueryText.gof() & Queries.SqlQueryText.gog() & Queries.SqlQueryText.goh() & Queries.SqlQueryText.goi() & Queries.SqlQueryText.goj() & Queries.SqlQueryText.gok() & Queries.SqlQueryText.gol() & Queries.SqlQueryText.gom() & Queries.SqlQueryText.gon() & Queries.SqlQueryText.goo() & Queries.SqlQueryText.gop() & Queries.SqlQueryText.goq() & Queries.SqlQueryText.gor() & Queries.SqlQueryText.gos() & Queries.SqlQueryText.got() & Queries.SqlQueryText.gou() & Queries.SqlQueryText.gov() & Queries.SqlQueryText.gow() & Queries.SqlQueryText.gox() & Queries.SqlQueryText.goy() & Queries.SqlQueryText.goz() & Queries.SqlQueryText.gpa() & Queries.SqlQueryText.gpb() & Queries.SqlQueryText.gpc() & Queries.SqlQueryText.gpd() & Queries.SqlQueryText.gpe() & Queries.SqlQueryText.gpf() & Queries.SqlQueryText.gpg() & Queries.SqlQueryText.gph() & Queries.SqlQueryText.gpi() & Queries.SqlQueryText.gpj() & Queries.SqlQueryText.gpk() & Queries.SqlQueryText.gpl() & Queries.SqlQueryText.gpm() & Queries.SqlQueryText.gpn() & Queries.SqlQueryText.gpo() & Queries.SqlQueryText.gpp() & Queries.SqlQueryText.gpq() & Queries.SqlQueryText.gpr() & Queries.SqlQueryText.gps() & Queries.SqlQueryText.gpt() & Queries.SqlQueryText.gpu() & Queries.SqlQueryText.gpv() & Queries.SqlQueryText.gpw() & Queries.SqlQueryText.gpx() & Queries.SqlQueryText.gpy() & Queries.SqlQueryText.gpz() & Queries.SqlQueryText.gqa() & Queries.SqlQueryText.gqb() & Queries.SqlQueryText.gqc() & Queries.SqlQueryText.gqd() & Queries.SqlQueryText.gqe() & Queries.SqlQueryText.gqf() & Queries.SqlQueryText.gqg() & Queries.SqlQueryText.gqh() & Queries.SqlQueryText.gqi() & Queries.SqlQueryText.gqj() & Queries.SqlQueryText.gqk() & Queries.SqlQueryText.gql() & Queries.SqlQueryText.gqm() & Queries.SqlQueryText.gqn() & Queries.SqlQueryText.gqo() & Queries.SqlQueryText.gqp() & Queries.SqlQueryText.gqq() & Queries.SqlQueryText.gqr() & Queries.SqlQueryText.gqs() & Queries.SqlQueryText.gqt() & Queries.SqlQueryText.gqu() & Queries.SqlQueryText.gqv() & Queries.SqlQueryText.gqw() & Queries.SqlQueryText.gqx() & Queries.SqlQueryText.gqy() & Queries.SqlQueryText.gqz() & Queries.SqlQueryText.gra() & Queries.SqlQueryText.grb() & Queries.SqlQueryText.grc() & Queries.SqlQueryText.grd() & Queries.SqlQueryText.gre() & Queries.SqlQueryText.grf() & Queries.SqlQueryText.grg() & Queries.SqlQueryText.grh() & Queries.SqlQueryText.gri() & Queries.SqlQueryText.grj() & Queries.SqlQueryText.grk() & Queries.SqlQueryText.grl() & Queries.SqlQueryText.grm() & Queries.SqlQueryText.grn() & Queries.SqlQueryText.gro() & Queries.SqlQueryText.grp() & Queries.SqlQueryText.grq() & Queries.SqlQueryText.grr() & Queries.SqlQueryText.grs() & Queries.SqlQueryText.grt() & Queries.SqlQueryText.gru() & Queries.SqlQueryText.grv() & Queries.SqlQueryText.gmo()
        ' kao sits mid-template here, as kan does in ss(2), kap in ss(4), kaq in ss(10) and
        ' ss(14), kar in ss(12), kas in ss(16) and kat in ss(18); each is concatenated in place
        ' like any neighbouring fragment.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.grw() & Queries.SqlQueryText.grx() & Queries.SqlQueryText.gry() & Queries.SqlQueryText.grz() & Queries.SqlQueryText.gsa() & Queries.SqlQueryText.gsb() & Queries.SqlQueryText.gsc() & Queries.SqlQueryText.gsd() & Queries.SqlQueryText.gse() & Queries.SqlQueryText.gsf() & Queries.SqlQueryText.gsg() & Queries.SqlQueryText.gsh() & Queries.SqlQueryText.gsi() & Queries.SqlQueryText.gsj() & Queries.SqlQueryText.gsk() & Queries.SqlQueryText.gsl() & Queries.SqlQueryText.gsm() & Queries.SqlQueryText.gsn() & Queries.SqlQueryText.gso() & Queries.SqlQueryText.gsp() & Queries.SqlQueryText.gsq() & Queries.SqlQueryText.gsr() & Queries.SqlQueryText.gss() & Queries.SqlQueryText.gst() & Queries.SqlQueryText.gsu() & Queries.SqlQueryText.gsv() & Queries.SqlQueryText.gsw() & Queries.SqlQueryText.gsx() & Queries.SqlQueryText.gsy() & Queries.SqlQueryText.gsz() & Queries.SqlQueryText.gta() & Queries.SqlQueryText.gtb() & Queries.SqlQueryText.gtc() & Queries.SqlQueryText.gtd() & Queries.SqlQueryText.gte() & Queries.SqlQueryText.gtf() & Queries.SqlQueryText.gtg() & Queries.SqlQueryText.gth() & Queries.SqlQueryText.gti() & Queries.SqlQueryText.gtj() & Queries.SqlQueryText.gtk() & Queries.SqlQueryText.gtl() & Queries.SqlQueryText.gtm() & Queries.SqlQueryText.gtn() & Queries.SqlQueryText.gto() & Queries.SqlQueryText.gtp() & Queries.SqlQueryText.gtq() & Queries.SqlQueryText.gtr() & Queries.SqlQueryText.gts() & Queries.SqlQueryText.gtt() & Queries.SqlQueryText.gtu() & Queries.SqlQueryText.gtv() & Queries.SqlQueryText.gtw() & Queries.SqlQueryText.gtx() & Queries.SqlQueryText.gty() & Queries.SqlQueryText.gtz() & Queries.SqlQueryText.gua() & Queries.SqlQueryText.gub() & Queries.SqlQueryText.guc() & Queries.SqlQueryText.gud() & Queries.SqlQueryText.kao() & Queries.SqlQueryText.gue() & Queries.SqlQueryText.guf() & Queries.SqlQueryText.gug() & Queries.SqlQueryText.guh() & Queries.SqlQueryText.gui() & Queries.SqlQueryText.guj() & Queries.SqlQueryText.guk() & Queries.SqlQueryText.gul() & Queries.SqlQueryText.gum() & Queries.SqlQueryText.gun() & Queries.SqlQueryText.guo() & Queries.SqlQueryText.gup() & Queries.SqlQueryText.guq() & Queries.SqlQueryText.gur() & Queries.SqlQueryText.gus() & Queries.SqlQueryText.gut() & Queries.SqlQueryText.guu() & Queries.SqlQueryText.guv() & Queries.SqlQueryText.guw() & Queries.SqlQueryText.gmo()
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.gux() & Queries.SqlQueryText.guy() & Queries.SqlQueryText.guz() & Queries.SqlQueryText.gva() & Queries.SqlQueryText.gvb() & Queries.SqlQueryText.gvc() & Queries.SqlQueryText.gvd() & Queries.SqlQueryText.gve() & Queries.SqlQueryText.gvf() & Queries.SqlQueryText.gvg() & Queries.SqlQueryText.gvh() & Queries.SqlQueryText.gvi() & Queries.SqlQueryText.kap() & Queries.SqlQueryText.gvj() & Queries.SqlQueryText.gvk() & Queries.SqlQueryText.gvl() & Queries.SqlQueryText.gvm() & Queries.SqlQueryText.gvn() & Queries.SqlQueryText.gvo() & Queries.SqlQueryText.gvp() & Queries.SqlQueryText.gvq() & Queries.SqlQueryText.gvr() & Queries.SqlQueryText.gvs() & Queries.SqlQueryText.gvt() & Queries.SqlQueryText.gvu() & Queries.SqlQueryText.gvv() & Queries.SqlQueryText.gvw() & Queries.SqlQueryText.gvx() & Queries.SqlQueryText.gvy() & Queries.SqlQueryText.gvz() & Queries.SqlQueryText.gmo()
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.gwa() & Queries.SqlQueryText.gwb() & Queries.SqlQueryText.gwc() & Queries.SqlQueryText.gwd() & Queries.SqlQueryText.gwe() & Queries.SqlQueryText.gwf() & Queries.SqlQueryText.gwg() & Queries.SqlQueryText.gmo()
        ' Shortest template: only gwh and gwi come between the common prefix and the gmo close.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.gwh() & Queries.SqlQueryText.gwi() & Queries.SqlQueryText.gmo()
        ' ss(7) opens its specific part with gwj and closes with gwm, the same bracket ss(24) uses
        ' around different middle fragments; ss(13) also closes with gwm.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.gwj() & Queries.SqlQueryText.gwk() & Queries.SqlQueryText.gwl() & Queries.SqlQueryText.gwm()
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.gwn() & Queries.SqlQueryText.gwo() & Queries.SqlQueryText.gwp() & Queries.SqlQueryText.gwq() & Queries.SqlQueryText.gwr() & Queries.SqlQueryText.gws() & Queries.SqlQueryText.gwt() & Queries.SqlQueryText.gwu() & Queries.SqlQueryText.gwv() & Queries.SqlQueryText.gww() & Queries.SqlQueryText.gwx() & Queries.SqlQueryText.gwy() & Queries.SqlQueryText.gwz() & Queries.SqlQueryText.gxa() & Queries.SqlQueryText.gxb() & Queries.SqlQueryText.gxc() & Queries.SqlQueryText.gxd() & Queries.SqlQueryText.gxe() & Queries.SqlQueryText.gxf() & Queries.SqlQueryText.gxg() & Queries.SqlQueryText.gxh() & Queries.SqlQueryText.gxi() & Queries.SqlQueryText.gxj() & Queries.SqlQueryText.gxk() & Queries.SqlQueryText.gxl() & Queries.SqlQueryText.gxm() & Queries.SqlQueryText.gxn() & Queries.SqlQueryText.gxo() & Queries.SqlQueryText.gxp() & Queries.SqlQueryText.gxq() & Queries.SqlQueryText.gxr() & Queries.SqlQueryText.gxs() & Queries.SqlQueryText.gxt() & Queries.SqlQueryText.gxu() & Queries.SqlQueryText.gxv() & Queries.SqlQueryText.gxw() & Queries.SqlQueryText.gxx() & Queries.SqlQueryText.gxy() & Queries.SqlQueryText.gxz() & Queries.SqlQueryText.gya() & Queries.SqlQueryText.gyb() & Queries.SqlQueryText.gyc() & Queries.SqlQueryText.gyd() & Queries.SqlQueryText.gye() & Queries.SqlQueryText.gyf() & Queries.SqlQueryText.gyg() & Queries.SqlQueryText.gyh() & Queries.SqlQueryText.gyi() & Queries.SqlQueryText.gyj() & Queries.SqlQueryText.gmo()
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.gyk() & Queries.SqlQueryText.gyl() & Queries.SqlQueryText.gym() & Queries.SqlQueryText.gyn() & Queries.SqlQueryText.gyo() & Queries.SqlQueryText.gyp() & Queries.SqlQueryText.gyq() & Queries.SqlQueryText.gyr() & Queries.SqlQueryText.gys() & Queries.SqlQueryText.gyt() & Queries.SqlQueryText.gyu() & Queries.SqlQueryText.gyv() & Queries.SqlQueryText.gyw() & Queries.SqlQueryText.gyx() & Queries.SqlQueryText.gyy() & Queries.SqlQueryText.gyz() & Queries.SqlQueryText.gza() & Queries.SqlQueryText.gzb() & Queries.SqlQueryText.gzc() & Queries.SqlQueryText.gzd() & Queries.SqlQueryText.gze() & Queries.SqlQueryText.gzf() & Queries.SqlQueryText.gzg() & Queries.SqlQueryText.gzh() & Queries.SqlQueryText.gzi() & Queries.SqlQueryText.gzj() & Queries.SqlQueryText.gzk() & Queries.SqlQueryText.gzl() & Queries.SqlQueryText.gzm() & Queries.SqlQueryText.gzn() & Queries.SqlQueryText.gzo() & Queries.SqlQueryText.gzp() & Queries.SqlQueryText.gzq() & Queries.SqlQueryText.gzr() & Queries.SqlQueryText.gzs() & Queries.SqlQueryText.gzt() & Queries.SqlQueryText.gzu() & Queries.SqlQueryText.gzv() & Queries.SqlQueryText.gzw() & Queries.SqlQueryText.gzx() & Queries.SqlQueryText.gzy() & Queries.SqlQueryText.gzz() & Queries.SqlQueryText.haa() & Queries.SqlQueryText.hab() & Queries.SqlQueryText.hac() & Queries.SqlQueryText.had() & Queries.SqlQueryText.hae() & Queries.SqlQueryText.haf() & Queries.SqlQueryText.hag() & Queries.SqlQueryText.hah() & Queries.SqlQueryText.hai() & Queries.SqlQueryText.haj() & Queries.SqlQueryText.hak() & Queries.SqlQueryText.hal() & Queries.SqlQueryText.ham() & Queries.SqlQueryText.han() & Queries.SqlQueryText.hao() & Queries.SqlQueryText.hap() & Queries.SqlQueryText.haq() & Queries.SqlQueryText.har() & Queries.SqlQueryText.has() & Queries.SqlQueryText.hat() & Queries.SqlQueryText.hau() & Queries.SqlQueryText.hav() & Queries.SqlQueryText.haw() & Queries.SqlQueryText.hax() & Queries.SqlQueryText.hay() & Queries.SqlQueryText.haz() & Queries.SqlQueryText.hba() & Queries.SqlQueryText.hbb() & Queries.SqlQueryText.hbc() & Queries.SqlQueryText.hbd() & Queries.SqlQueryText.hbe() & Queries.SqlQueryText.hbf() & Queries.SqlQueryText.hbg() & Queries.SqlQueryText.hbh() & Queries.SqlQueryText.hbi() & Queries.SqlQueryText.hbj() & Queries.SqlQueryText.hbk() & Queries.SqlQueryText.hbl() & Queries.SqlQueryText.hbm() & Queries.SqlQueryText.hbn() & Queries.SqlQueryText.hbo() & Queries.SqlQueryText.hbp() & Queries.SqlQueryText.hbq() & Queries.SqlQueryText.hbr() & Queries.SqlQueryText.hbs() & Queries.SqlQueryText.hbt() & Queries.SqlQueryText.gmo()
        ' ss(10) and ss(14) start their specific part with the same run from hbu through hcq,
        ' including kaq, and both close with hcr. Editing one of those shared fragments therefore
        ' changes both statements.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hbu() & Queries.SqlQueryText.hbv() & Queries.SqlQueryText.hbw() & Queries.SqlQueryText.hbx() & Queries.SqlQueryText.hby() & Queries.SqlQueryText.hbz() & Queries.SqlQueryText.hca() & Queries.SqlQueryText.hcb() & Queries.SqlQueryText.hcc() & Queries.SqlQueryText.hcd() & Queries.SqlQueryText.hce() & Queries.SqlQueryText.hcf() & Queries.SqlQueryText.hcg() & Queries.SqlQueryText.kaq() & Queries.SqlQueryText.hch() & Queries.SqlQueryText.hci() & Queries.SqlQueryText.hcj() & Queries.SqlQueryText.hck() & Queries.SqlQueryText.hcl() & Queries.SqlQueryText.hcm() & Queries.SqlQueryText.hcn() & Queries.SqlQueryText.hco() & Queries.SqlQueryText.hcp() & Queries.SqlQueryText.hcq() & Queries.SqlQueryText.hcr()
        ' ss(11) and ss(15) use the identical fragment sequence and differ only in the embedded
        ' entry, tt(11) versus tt(15). ss(20) adds hno before the same hcu close.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hcs() & Queries.SqlQueryText.hct() & Queries.SqlQueryText.gmn() & Queries.SqlQueryText.hcu()
        ' hcs opens the specific part of ss(11), ss(12), ss(15), ss(16), ss(20) and ss(21); this
        ' template alone closes with hdu.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hcs() & Queries.SqlQueryText.hcv() & Queries.SqlQueryText.hcw() & Queries.SqlQueryText.hcx() & Queries.SqlQueryText.hcy() & Queries.SqlQueryText.hcz() & Queries.SqlQueryText.hda() & Queries.SqlQueryText.hdb() & Queries.SqlQueryText.hdc() & Queries.SqlQueryText.hdd() & Queries.SqlQueryText.hde() & Queries.SqlQueryText.hdf() & Queries.SqlQueryText.hdg() & Queries.SqlQueryText.hdh() & Queries.SqlQueryText.hdi() & Queries.SqlQueryText.hdj() & Queries.SqlQueryText.hdk() & Queries.SqlQueryText.hdl() & Queries.SqlQueryText.kar() & Queries.SqlQueryText.hdm() & Queries.SqlQueryText.hdn() & Queries.SqlQueryText.hdo() & Queries.SqlQueryText.hdp() & Queries.SqlQueryText.hdq() & Queries.SqlQueryText.hdr() & Queries.SqlQueryText.hds() & Queries.SqlQueryText.hdt() & Queries.SqlQueryText.hdu()
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hdv() & Queries.SqlQueryText.hdw() & Queries.SqlQueryText.gwm()
        ' Repeats the ss(10) fragments up to hcq, then continues from hdx through hiw before the
        ' same hcr close, so the two statements differ in both the embedded entry and this longer
        ' middle.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hbu() & Queries.SqlQueryText.hbv() & Queries.SqlQueryText.hbw() & Queries.SqlQueryText.hbx() & Queries.SqlQueryText.hby() & Queries.SqlQueryText.hbz() & Queries.SqlQueryText.hca() & Queries.SqlQueryText.hcb() & Queries.SqlQueryText.hcc() & Queries.SqlQueryText.hcd() & Queries.SqlQueryText.hce() & Queries.SqlQueryText.hcf() & Queries.SqlQueryText.hcg() & Queries.SqlQueryText.kaq() & Queries.SqlQueryText.hch() & Queries.SqlQueryText.hci() & Queries.SqlQueryText.hcj() & Queries.SqlQueryText.hck() & Queries.SqlQueryText.hcl() & Queries.SqlQueryText.hcm() & Queries.SqlQueryText.hcn() & Queries.SqlQueryText.hco() & Queries.SqlQueryText.hcp() & Queries.SqlQueryText.hcq() & Queries.SqlQueryText.hdx() & Queries.SqlQueryText.hdy() & Queries.SqlQueryText.hdz() & Queries.SqlQueryText.hea() & Queries.SqlQueryText.heb() & Queries.SqlQueryText.hec() & Queries.SqlQueryText.hed() & Queries.SqlQueryText.hee() & Queries.SqlQueryText.hef() & Queries.SqlQueryText.heg() & Queries.SqlQueryText.heh() & Queries.SqlQueryText.hei() & Queries.SqlQueryText.hej() & Queries.SqlQueryText.hek() & Queries.SqlQueryText.hel() & Queries.SqlQueryText.hem() & Queries.SqlQueryText.hen() & Queries.SqlQueryText.heo() & Queries.SqlQueryText.hep() & Queries.SqlQueryText.heq() & Queries.SqlQueryText.her() & Queries.SqlQueryText.hes() & Queries.SqlQueryText.het() & Queries.SqlQueryText.heu() & Queries.SqlQueryText.hev() & Queries.SqlQueryText.hew() & Queries.SqlQueryText.hex() & Queries.SqlQueryText.hey() & Queries.SqlQueryText.hez() & Queries.SqlQueryText.hfa() & Queries.SqlQueryText.hfb() & Queries.SqlQueryText.hfc() & Queries.SqlQueryText.hfd() & Queries.SqlQueryText.hfe() & Queries.SqlQueryText.hff() & Queries.SqlQueryText.hfg() & Queries.SqlQueryText.hfh() & Queries.SqlQueryText.hfi() & Queries.SqlQueryText.hfj() & Queries.SqlQueryText.hfk() & Queries.SqlQueryText.hfl() & Queries.SqlQueryText.hfm() & Queries.SqlQueryText.hfn() & Queries.SqlQueryText.hfo() & Queries.SqlQueryText.hfp() & Queries.SqlQueryText.hfq() & Queries.SqlQueryText.hfr() & Queries.SqlQueryText.hfs() & Queries.SqlQueryText.hft() & Queries.SqlQueryText.hfu() & Queries.SqlQueryText.hfv() & Queries.SqlQueryText.hfw() & Queries.SqlQueryText.hfx() & Queries.SqlQueryText.hfy() & Queries.SqlQueryText.hfz() & Queries.SqlQueryText.hga() & Queries.SqlQueryText.hgb() & Queries.SqlQueryText.hgc() & Queries.SqlQueryText.hgd() & Queries.SqlQueryText.hge() & Queries.SqlQueryText.hgf() & Queries.SqlQueryText.hgg() & Queries.SqlQueryText.hgh() & Queries.SqlQueryText.hgi() & Queries.SqlQueryText.hgj() & Queries.SqlQueryText.hgk() & Queries.SqlQueryText.hgl() & Queries.SqlQueryText.hgm() & Queries.SqlQueryText.hgn() & Queries.SqlQueryText.hgo() & Queries.SqlQueryText.hgp() & Queries.SqlQueryText.hgq() & Queries.SqlQueryText.hgr() & Queries.SqlQueryText.hgs() & Queries.SqlQueryText.hgt() & Queries.SqlQueryText.hgu() & Queries.SqlQueryText.hgv() & Queries.SqlQueryText.hgw() & Queries.SqlQueryText.hgx() & Queries.SqlQueryText.hgy() & Queries.SqlQueryText.hgz() & Queries.SqlQueryText.hha() & Queries.SqlQueryText.hhb() & Queries.SqlQueryText.hhc() & Queries.SqlQueryText.hhd() & Queries.SqlQueryText.hhe() & Queries.SqlQueryText.hhf() & Queries.SqlQueryText.hhg() & Queries.SqlQueryText.hhh() & Queries.SqlQueryText.hhi() & Queries.SqlQueryText.hhj() & Queries.SqlQueryText.hhk() & Queries.SqlQueryText.hhl() & Queries.SqlQueryText.hhm() & Queries.SqlQueryText.hhn() & Queries.SqlQueryText.hho() & Queries.SqlQueryText.hhp() & Queries.SqlQueryText.hhq() & Queries.SqlQueryText.hhr() & Queries.SqlQueryText.hhs() & Queries.SqlQueryText.hht() & Queries.SqlQueryText.hhu() & Queries.SqlQueryText.hhv() & Queries.SqlQueryText.hhw() & Queries.SqlQueryText.hhx() & Queries.SqlQueryText.hhy() & Queries.SqlQueryText.hhz() & Queries.SqlQueryText.hia() & Queries.SqlQueryText.hib() & Queries.SqlQueryText.hic() & Queries.SqlQueryText.hid() & Queries.SqlQueryText.hie() & Queries.SqlQueryText.hif() & Queries.SqlQueryText.hig() & Queries.SqlQueryText.hih() & Queries.SqlQueryText.hii() & Queries.SqlQueryText.hij() & Queries.SqlQueryText.hik() & Queries.SqlQueryText.hil() & Queries.SqlQueryText.him() & Queries.SqlQueryText.hin() & Queries.SqlQueryText.hio() & Queries.SqlQueryText.hip() & Queries.SqlQueryText.hiq() & Queries.SqlQueryText.hir() & Queries.SqlQueryText.his() & Queries.SqlQueryText.hit() & Queries.SqlQueryText.hiu() & Queries.SqlQueryText.hiv() & Queries.SqlQueryText.hiw() & Queries.SqlQueryText.hcr()
        ' Same sequence as ss(11); changing one of these two template lines without the other
        ' makes the pair diverge.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hcs() & Queries.SqlQueryText.hct() & Queries.SqlQueryText.gmn() & Queries.SqlQueryText.hcu()
        ' ss(16) closes with hcu like ss(11), ss(15) and ss(20), and carries kas partway through.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hcs() & Queries.SqlQueryText.hix() & Queries.SqlQueryText.hiy() & Queries.SqlQueryText.hiz() & Queries.SqlQueryText.hja() & Queries.SqlQueryText.hjb() & Queries.SqlQueryText.hjc() & Queries.SqlQueryText.hjd() & Queries.SqlQueryText.hje() & Queries.SqlQueryText.hjf() & Queries.SqlQueryText.hjg() & Queries.SqlQueryText.hjh() & Queries.SqlQueryText.hji() & Queries.SqlQueryText.hjj() & Queries.SqlQueryText.hjk() & Queries.SqlQueryText.hjl() & Queries.SqlQueryText.hjm() & Queries.SqlQueryText.hjn() & Queries.SqlQueryText.hjo() & Queries.SqlQueryText.hjp() & Queries.SqlQueryText.hjq() & Queries.SqlQueryText.hjr() & Queries.SqlQueryText.hjs() & Queries.SqlQueryText.hjt() & Queries.SqlQueryText.hju() & Queries.SqlQueryText.hjv() & Queries.SqlQueryText.hjw() & Queries.SqlQueryText.hjx() & Queries.SqlQueryText.hjy() & Queries.SqlQueryText.hjz() & Queries.SqlQueryText.hka() & Queries.SqlQueryText.hkb() & Queries.SqlQueryText.hkc() & Queries.SqlQueryText.hkd() & Queries.SqlQueryText.hke() & Queries.SqlQueryText.hkf() & Queries.SqlQueryText.hkg() & Queries.SqlQueryText.hkh() & Queries.SqlQueryText.hki() & Queries.SqlQueryText.hkj() & Queries.SqlQueryText.kas() & Queries.SqlQueryText.hkk() & Queries.SqlQueryText.hkl() & Queries.SqlQueryText.hkm() & Queries.SqlQueryText.hkn() & Queries.SqlQueryText.hko() & Queries.SqlQueryText.hkp() & Queries.SqlQueryText.hkq() & Queries.SqlQueryText.hkr() & Queries.SqlQueryText.hks() & Queries.SqlQueryText.hkt() & Queries.SqlQueryText.hku() & Queries.SqlQueryText.hkv() & Queries.SqlQueryText.hkw() & Queries.SqlQueryText.hkx() & Queries.SqlQueryText.hky() & Queries.SqlQueryText.hcu()
        ' ss(17)'s specific fragments, hkz through hlj, appear in no other template; it closes
        ' with gmo.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hkz() & Queries.SqlQueryText.hla() & Queries.SqlQueryText.hlb() & Queries.SqlQueryText.hlc() & Queries.SqlQueryText.hld() & Queries.SqlQueryText.hle() & Queries.SqlQueryText.hlf() & Queries.SqlQueryText.hlg() & Queries.SqlQueryText.hlh() & Queries.SqlQueryText.hli() & Queries.SqlQueryText.hlj() & Queries.SqlQueryText.gmo()
        ' ss(18) is the only template closed by hls and contains kat partway through.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hlk() & Queries.SqlQueryText.hll() & Queries.SqlQueryText.hlm() & Queries.SqlQueryText.hln() & Queries.SqlQueryText.hlo() & Queries.SqlQueryText.kat() & Queries.SqlQueryText.hlp() & Queries.SqlQueryText.hlq() & Queries.SqlQueryText.hlr() & Queries.SqlQueryText.hls()
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hlt() & Queries.SqlQueryText.hlu() & Queries.SqlQueryText.hlv() & Queries.SqlQueryText.hlw() & Queries.SqlQueryText.hlx() & Queries.SqlQueryText.hly() & Queries.SqlQueryText.hlz() & Queries.SqlQueryText.hma() & Queries.SqlQueryText.hmb() & Queries.SqlQueryText.hmc() & Queries.SqlQueryText.hmd() & Queries.SqlQueryText.hme() & Queries.SqlQueryText.hmf() & Queries.SqlQueryText.hmg() & Queries.SqlQueryText.hmh() & Queries.SqlQueryText.hmi() & Queries.SqlQueryText.hmj() & Queries.SqlQueryText.hmk() & Queries.SqlQueryText.hml() & Queries.SqlQueryText.hmm() & Queries.SqlQueryText.hmn() & Queries.SqlQueryText.hmo() & Queries.SqlQueryText.hmp() & Queries.SqlQueryText.hmq() & Queries.SqlQueryText.hmr() & Queries.SqlQueryText.hms() & Queries.SqlQueryText.hmt() & Queries.SqlQueryText.hmu() & Queries.SqlQueryText.hmv() & Queries.SqlQueryText.hmw() & Queries.SqlQueryText.hmx() & Queries.SqlQueryText.hmy() & Queries.SqlQueryText.hmz() & Queries.SqlQueryText.hna() & Queries.SqlQueryText.hnb() & Queries.SqlQueryText.hnc() & Queries.SqlQueryText.hnd() & Queries.SqlQueryText.hne() & Queries.SqlQueryText.hnf() & Queries.SqlQueryText.hng() & Queries.SqlQueryText.hnh() & Queries.SqlQueryText.hni() & Queries.SqlQueryText.hnj() & Queries.SqlQueryText.hnk() & Queries.SqlQueryText.hnl() & Queries.SqlQueryText.hnm() & Queries.SqlQueryText.hnn() & Queries.SqlQueryText.gmo()
        ' Differs from ss(11) and ss(15) only by the extra hno fragment before hcu, plus its own
        ' embedded tt(20).
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hcs() & Queries.SqlQueryText.hct() & Queries.SqlQueryText.gmn() & Queries.SqlQueryText.hno() & Queries.SqlQueryText.hcu()
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hcs() & Queries.SqlQueryText.hnp() & Queries.SqlQueryText.hnq() & Queries.SqlQueryText.hnr() & Queries.SqlQueryText.hns() & Queries.SqlQueryText.hnt() & Queries.SqlQueryText.Έª() & Queries.SqlQueryText.hnu() & Queries.SqlQueryText.hnv()
        ' ss(22) opens with hnw rather than hcs, unlike ss(21), but shares hnt and Έª with it
        ' before closing in hny.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hnw() & Queries.SqlQueryText.hnt() & Queries.SqlQueryText.Έª() & Queries.SqlQueryText.hnx() & Queries.SqlQueryText.hny()
        ' Only ss(23) uses Έµ; it closes with gmo.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.hnz() & Queries.SqlQueryText.hoa() & Queries.SqlQueryText.Έµ() & Queries.SqlQueryText.gmo()
        ' Last template, ss(24), embedding tt(24); the loop ends with it because its upper bound
        ' is the same f.
        i += 1 : ss(i) = Queries.SqlQueryText.gme() & tt(i) & Queries.SqlQueryText.gmf() & Queries.SqlQueryText.gmg() & Queries.SqlQueryText.gwj() & Queries.SqlQueryText.hob() & Queries.SqlQueryText.hoc() & Queries.SqlQueryText.hod() & Queries.SqlQueryText.hoe() & Queries.SqlQueryText.gwm()

        ' The Try covers only execution; the arrays were built before it, so an exception while
        ' assembling texts escapes to the caller. Nothing in this method undoes statements that
        ' ran before a failure.
        Try
            ' Runs strictly in order. A failure at step k leaves steps 1 to k-1 and their
            ' follow-up calls done and skips k+1 to 24, so calling the method again repeats the
            ' earlier steps.
            For i = 1 To f
                ' Only the text changes between steps; any connection, transaction or parameters
                ' already set on _command apply to all 24 statements.
                _command.CommandText = ss(i)
                ' ADO.NET's ExecuteNonQuery returns the affected-row count for inserts, updates
                ' and deletes and -1 for other statements, so this branch runs for the latter. A
                ' statement that affects zero rows returns 0 and skips the follow-up.
                If _command.ExecuteNonQuery < 0 Then
                    ' Called with the entry spliced into the statement just run, and before the
                    ' check below, so RecordExists sees the state after DeleteFrom.
                    DeleteFrom(tt(i))
                    ' InStr returns a 1-based position, or 0 when the text is absent, so > 0 means
                    ' the entry contains the gmd text anywhere. For example, when primarySet is
                    ' False, tt(1) is gmd's own text, giving position 1 when non-empty. gmd is
                    ' called without parentheses, which VB allows for a parameterless function.
                    If InStr(tt(i), Queries.SqlQueryText.gmd) > 0 Then
                        ' Only when RecordExists returns False for the entry and fta is
                        ' UpdateFieldWhere called, with the entry, fta and Έº. When it returns
                        ' True, this step ends.
                        If Not RecordExists(tt(i), Queries.SqlQueryText.fta()) Then UpdateFieldWhere(tt(i), Queries.SqlQueryText.fta(), Queries.SqlQueryText.Έº())
                    End If
                End If
            Next
        Catch er
            ' Reached on the first exception from any statement or follow-up call. The loop stops
            ' at that step, the exception is discarded, and the caller only learns that the batch
            ' did not finish.
            ret = False
        End Try

        ' True only when all 24 steps ran. False does not say which step failed or how many had
        ' already completed.
        Return ret
    End Function

End Class
