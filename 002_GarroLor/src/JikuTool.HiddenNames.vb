' Text tables of JikuTool that no file holds (gauge titles, default axis and level names): each member the code uses
' gives the one blank placeholder.
Partial Public Class JikuTool
''' <summary>
''' Declared Const, so HiddenTable.B has to be a compile-time constant; the symbol and the unit
''' always hold the same value.
''' </summary>
Private Const OffsetZSymbol As String = Global.Queries.HiddenTable.B
Private Const OffsetZUnit As String = Global.Queries.HiddenTable.B
Private NotInheritable Class JTEXT
Inherits Global.Queries.HiddenTable
''' <summary>
''' These are Shared ReadOnly auto-properties, each set from B and never reassigned afterwards.
''' </summary>
Shared ReadOnly Property KAI$ = B
Shared ReadOnly Property KJIKU0$ = B
Shared ReadOnly Property KJIKU1$ = B
Shared ReadOnly Property KJIKU2$ = B
Shared ReadOnly Property TONGOCHECK$ = B
Shared ReadOnly Property Xsen$ = B
Shared ReadOnly Property Ysen$ = B
Shared ReadOnly Property Zi$ = B
End Class
Private NotInheritable Class GaugeMessage
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property MainText$ = B
Shared ReadOnly Property SubText$ = B
End Class
Private NotInheritable Class JikuStringListray
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property JikuT0003$ = B
Shared ReadOnly Property JikuT0009$ = B
End Class
Private NotInheritable Class LTT
Inherits Global.Queries.HiddenTable
''' <summary>
''' The key is never read, so every key, including Nothing, gives back B.
''' </summary>
Shared Function GetText(key As String) As String
Return B
End Function
End Class
Private NotInheritable Class branerexDanmen
''' <summary>
''' Friend inside a Private class, so only code within JikuTool can reach these members.
''' </summary>
Friend NotInheritable Class Ksoden
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property jxe$ = B
Shared ReadOnly Property jxz$ = B
End Class
End Class
Private NotInheritable Class branerexPMenu
Friend NotInheritable Class Ksosys
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property ccl$ = B
Shared ReadOnly Property ccr$ = B
End Class
End Class
End Class
