' Text holders of FromSTB14 that no file holds (hidden SQL, table, column and message text): each member the code uses
' gives the one blank placeholder.
Partial Public Module FromSTB14
''' <summary>
''' HiddenBlank is a Const, so HiddenTable.B must be a compile-time constant. A module cannot
''' inherit, so the bare name B is reachable only inside the nested classes below, and the
''' module-level properties copy it through this constant instead.
''' </summary>
Private Const HiddenBlank As String = Global.Queries.HiddenTable.B
' Gauge captions, messages, the names of the applications that wrote a file, default axis marks and
' the work-file pattern that OnStb14Clicked uses: the program's own hidden texts, each the blank placeholder.
Private ReadOnly Property G1$ = HiddenBlank
''' <summary>
''' The $ suffix types each of these properties As String. Each is auto-implemented and ReadOnly,
''' and it is shared because it belongs to a module, so it takes its value once, at module
''' initialisation, and cannot be reassigned.
''' </summary>
Private ReadOnly Property G2$ = HiddenBlank
Private ReadOnly Property G3$ = HiddenBlank
''' <summary>
''' Nothing in this file ties S01 to S20 to particular messages. All twenty share one value, so any
''' two of them compare equal.
''' </summary>
Private ReadOnly Property S01$ = HiddenBlank
Private ReadOnly Property S02$ = HiddenBlank
Private ReadOnly Property S03$ = HiddenBlank
Private ReadOnly Property S04$ = HiddenBlank
Private ReadOnly Property S05$ = HiddenBlank
Private ReadOnly Property S06$ = HiddenBlank
Private ReadOnly Property S07$ = HiddenBlank
Private ReadOnly Property S08$ = HiddenBlank
Private ReadOnly Property S09$ = HiddenBlank
Private ReadOnly Property S10$ = HiddenBlank
Private ReadOnly Property S11$ = HiddenBlank
Private ReadOnly Property S12$ = HiddenBlank
Private ReadOnly Property S13$ = HiddenBlank
Private ReadOnly Property S14$ = HiddenBlank
Private ReadOnly Property S15$ = HiddenBlank
Private ReadOnly Property S16$ = HiddenBlank
Private ReadOnly Property S17$ = HiddenBlank
Private ReadOnly Property S18$ = HiddenBlank
Private ReadOnly Property S19$ = HiddenBlank
Private ReadOnly Property S20$ = HiddenBlank
Private ReadOnly Property EC_GAUGE$ = HiddenBlank
Private ReadOnly Property EC_GAUGE_KABE$ = HiddenBlank
Private ReadOnly Property EC002$ = HiddenBlank
Private ReadOnly Property EOT_ERR$ = HiddenBlank
Private ReadOnly Property MsgFormEOT001$ = HiddenBlank
Private ReadOnly Property StrSTBapp$ = HiddenBlank
Private ReadOnly Property stbap_EEW$ = HiddenBlank
Private ReadOnly Property stbap_EEstep$ = HiddenBlank
Private ReadOnly Property stbap_KJY$ = HiddenBlank
Private ReadOnly Property stbap_EXT$ = HiddenBlank
Private ReadOnly Property DefaultJikuX$ = HiddenBlank
Private ReadOnly Property DefaultJikuY$ = HiddenBlank
Private ReadOnly Property DefaultJikuZ$ = HiddenBlank
Private ReadOnly Property asteriskDxf101$ = HiddenBlank
''' <summary>
''' STBKIND_CHIKA in FromSTB14.Globals is a Const, but STBKIND_OYAJI is a property, so it cannot
''' initialise another Const or serve as an attribute argument.
''' </summary>
Private ReadOnly Property STBKIND_OYAJI$ = HiddenBlank
''' <summary>
''' Inheriting HiddenTable lets the shared property read B unqualified. Being Private and nested,
''' the class is reachable only from FromSTB14's own code, though that code spans all the module's
''' partial files.
''' </summary>
Private NotInheritable Class CsCnst
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property MENUONOFF_JOB_CREATE$ = B
End Class
' Shape kinds, shape-name parts and messages of the three steel-shape readers (FromSTB14.SectionInfo, .AxisShape, .SteelShape):
' the program's own texts, each the blank placeholder.
Private ReadOnly Property gEleTypeBuildH$ = HiddenBlank
Private ReadOnly Property gEleTypeStee$ = HiddenBlank
Private ReadOnly Property gEleTypeSteeC$ = HiddenBlank
Private ReadOnly Property gEleTypeSteelH$ = HiddenBlank
Private ReadOnly Property gEleTypeSteelPipe$ = HiddenBlank
Private ReadOnly Property gEleTypeSteelT$ = HiddenBlank
Private ReadOnly Property gEleTypeSteelTBH$ = HiddenBlank
Private ReadOnly Property gEleTypeSteelTType$ = HiddenBlank
Private ReadOnly Property gEleTypeSteelWelC$ = HiddenBlank
Private ReadOnly Property gMsgErrC1$ = HiddenBlank
Private ReadOnly Property gMsgErrC2$ = HiddenBlank
Private ReadOnly Property gMsgErrC3$ = HiddenBlank
Private ReadOnly Property gMsgErrC4$ = HiddenBlank
Private ReadOnly Property gSecNoDef1$ = HiddenBlank
Private ReadOnly Property gSecNoDef2$ = HiddenBlank
Private ReadOnly Property gSecTypeANGLE$ = HiddenBlank
Private ReadOnly Property gSecTypeANGLEErrC$ = HiddenBlank
Private ReadOnly Property gSecTypeANGLEErrG$ = HiddenBlank
Private ReadOnly Property gSecTypeBarCHANNEL$ = HiddenBlank
Private ReadOnly Property gSecTypeBarGeneral$ = HiddenBlank
Private ReadOnly Property gSecTypeFBCHANNEL$ = HiddenBlank
Private ReadOnly Property gSecTypeLeCHANNEL$ = HiddenBlank
Private ReadOnly Property gSecTypeLeGeneral$ = HiddenBlank
Private ReadOnly Property gSecTypeLipCCHANNEL$ = HiddenBlank
Private ReadOnly Property gSecTypeLipCGeneral$ = HiddenBlank
Private ReadOnly Property gSecTypeLipFBGeneral$ = HiddenBlank
Private ReadOnly Property gSecTypeNoDefST$ = HiddenBlank
Private ReadOnly Property gSecTypeROUNDErrCHA$ = HiddenBlank
Private ReadOnly Property gSecTypeROUNDErrDH$ = HiddenBlank
Private ReadOnly Property gSecTypeROUNDErrT$ = HiddenBlank
Private ReadOnly Property gStrAux$ = HiddenBlank
''' <summary>
''' GGUT14 declares no members of its own and does not inherit HiddenTable; only its nested constCls
''' does. Every shape text is therefore reached two levels deep, as GGUT14.constCls.SHAPE_H and the
''' like.
''' </summary>
Private NotInheritable Class GGUT14
''' <summary>
''' The Global qualifier starts the lookup at the root namespace, so no nearer declaration named
''' Queries can take the place of the base class.
''' </summary>
NotInheritable Class constCls
Inherits Global.Queries.HiddenTable
''' <summary>
''' SHAPE_CC_SUB_REPLACE and SHAPE_CC_SUB_REPLACE_FROM hold the same text here, as do the SHAPE_CI
''' pair. A replacement from one to the other therefore leaves a string as it was.
''' </summary>
Shared ReadOnly Property APP_NAME_HIBS$ = B
Shared ReadOnly Property CMBSTR_DESSIGN$ = B
Shared ReadOnly Property CMBSTR_SPACE$ = B
Shared ReadOnly Property SHAPE_BAR$ = B
Shared ReadOnly Property SHAPE_BOX$ = B
Shared ReadOnly Property SHAPE_C$ = B
Shared ReadOnly Property SHAPE_CC$ = B
Shared ReadOnly Property SHAPE_CC_SUB_REPLACE$ = B
Shared ReadOnly Property SHAPE_CC_SUB_REPLACE_FROM$ = B
Shared ReadOnly Property SHAPE_CH$ = B
Shared ReadOnly Property SHAPE_CI_SUB_REPLACE$ = B
Shared ReadOnly Property SHAPE_CI_SUB_REPLACE_FROM$ = B
Shared ReadOnly Property SHAPE_D$ = B
Shared ReadOnly Property SHAPE_D_t_BOTH$ = B
Shared ReadOnly Property SHAPE_EMG$ = B
Shared ReadOnly Property SHAPE_FB$ = B
Shared ReadOnly Property SHAPE_GTR$ = B
Shared ReadOnly Property SHAPE_H$ = B
Shared ReadOnly Property SHAPE_I$ = B
Shared ReadOnly Property SHAPE_L$ = B
Shared ReadOnly Property SHAPE_LSC$ = B
Shared ReadOnly Property SHAPE_PIPE$ = B
Shared ReadOnly Property SHAPE_SLAB$ = B
Shared ReadOnly Property SHAPE_T$ = B
Shared ReadOnly Property SHAPE_UNKNOWN$ = B
Shared ReadOnly Property SHAPE_Z$ = B
End Class
End Class
''' <summary>
''' Visual Basic identifiers may use non-ASCII letters, so the Japanese-named members are ordinary
''' shared properties, read as cSym followed by the name. Like the others, they all return B.
''' </summary>
Private NotInheritable Class cSym
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property BAR不可$ = B
Shared ReadOnly Property Csq$ = B
Shared ReadOnly Property Dquotation$ = B
Shared ReadOnly Property FB不可$ = B
Shared ReadOnly Property Hyphen$ = B
Shared ReadOnly Property L定義不可$ = B
Shared ReadOnly Property これで許可$ = B
Shared ReadOnly Property ビルドH$ = B
Shared ReadOnly Property ファイルから読み取れない$ = B
Shared ReadOnly Property リップ付Csq$ = B
Shared ReadOnly Property リップ溝形$ = B
Shared ReadOnly Property 一貫計算$ = B
Shared ReadOnly Property 三角型$ = B
Shared ReadOnly Property 不等辺$ = B
Shared ReadOnly Property 円パイプ$ = B
Shared ReadOnly Property 円径と厚みが判別不能$ = B
Shared ReadOnly Property 円径不適合$ = B
Shared ReadOnly Property 形状不適合$ = B
Shared ReadOnly Property 異常な複雑三角型$ = B
Shared ReadOnly Property 異常な複雑三角型の説明$ = B
Shared ReadOnly Property 等辺$ = B
Shared ReadOnly Property 複雑三角型$ = B
Shared ReadOnly Property 角パイプ$ = B
Shared ReadOnly Property 鋼材厚不適合$ = B
Shared ReadOnly Property 開腐食代$ = B
End Class
' Slab haunch and face words and the slab kinds FromSTB14.SlabMembers gives: hidden texts, blank.
Private ReadOnly Property DEFINE_STR_under$ = HiddenBlank
''' <summary>
''' DEFINE_str_KS_haunch_none and DEFINE_str_KS_haunch_not_none hold the same value, as do
''' HIKY_NONTYPE and HIKY_HANTYPE. A comparison against one member of either pair also matches the
''' other.
''' </summary>
Private ReadOnly Property DEFINE_STR_down$ = HiddenBlank
Private ReadOnly Property DEFINE_str_KS_haunch_none$ = HiddenBlank
Private ReadOnly Property DEFINE_str_KS_haunch_not_none$ = HiddenBlank
Private ReadOnly Property HIKY_NONTYPE$ = HiddenBlank
Private ReadOnly Property HIKY_HANTYPE$ = HiddenBlank
''' <summary>
''' The delimiters, the bar keys and the section error texts share one class and one value.
''' BarCountDelimiter, BarGroupDelimiter and ListSeparator are therefore the same separator, and the
''' six BarKey members are the same key.
''' </summary>
Private NotInheritable Class Msg
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property BarCountDelimiter$ = B
Shared ReadOnly Property BarGroupDelimiter$ = B
Shared ReadOnly Property BarKeyD1$ = B
Shared ReadOnly Property BarKeyD2$ = B
Shared ReadOnly Property BarKeyD3$ = B
Shared ReadOnly Property BarKeyU1$ = B
Shared ReadOnly Property BarKeyU2$ = B
Shared ReadOnly Property BarKeyU3$ = B
Shared ReadOnly Property ListSeparator$ = B
Shared ReadOnly Property NodeKindKey$ = B
Shared ReadOnly Property SecErrCenter$ = B
Shared ReadOnly Property SecErrFloor$ = B
Shared ReadOnly Property SecErrLeft$ = B
Shared ReadOnly Property SecErrRight$ = B
Shared ReadOnly Property SecErrSymbol$ = B
Shared ReadOnly Property TooManyBarsHead$ = B
Shared ReadOnly Property TooManyBarsTail$ = B
End Class
End Module
