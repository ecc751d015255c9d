' Text holders of FromSTB14 that no file holds (hidden SQL, table, column and message text): each member the code uses
' gives the one blank placeholder.
Partial Public Module FromSTB14
Private Const HiddenBlank As String = Global.Queries.HiddenTable.B
' Gauge captions, messages, the names of the applications that wrote a file, default axis marks and
' the work-file pattern that OnStb14Clicked uses: the program's own hidden texts, each the blank placeholder.
Private ReadOnly Property G1$ = HiddenBlank
Private ReadOnly Property G2$ = HiddenBlank
Private ReadOnly Property G3$ = HiddenBlank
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
Private ReadOnly Property STBKIND_OYAJI$ = HiddenBlank
Private NotInheritable Class CsCnst
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property MENUONOFF_JOB_CREATE$ = B
End Class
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
