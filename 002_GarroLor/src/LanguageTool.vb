' Stand-in for a string table that no file holds: each member the code uses returns the one
' blank placeholder (the texts are hidden and are not recreated).
Friend NotInheritable Class LanguageTool
Inherits Global.Queries.HiddenTable
Shared ReadOnly Property bgn$ = B
Shared ReadOnly Property bgo$ = B
Shared ReadOnly Property bgq$ = B
Shared ReadOnly Property bgr$ = B
Shared ReadOnly Property bgy$ = B
Shared ReadOnly Property bgz$ = B
Shared ReadOnly Property bha$ = B
Shared ReadOnly Property bhb$ = B
End Class
