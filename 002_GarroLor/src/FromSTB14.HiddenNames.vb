' Text holders of FromSTB14 that no file holds (hidden SQL, table, column and message text): each member the code uses
' gives the one blank placeholder.
Partial Public Module FromSTB14
Private Const HiddenBlank As String = Global.Queries.HiddenTable.B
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
