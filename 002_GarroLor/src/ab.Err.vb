' String table that no file holds, like Queries.SqlQueryText: each member gives the blank placeholder.
Namespace ab
''' <summary>
''' Friend and NotInheritable, so these texts are read only as ab.Err members from within the same
''' assembly, and no subclass can add to or change them.
''' </summary>
Friend NotInheritable Class Err
Inherits Global.Queries.HiddenTable
''' <summary>
''' Each property is a read-only String (the $ suffix) set once from B when the class is first used,
''' so a later change to B does not reach it.
''' </summary>
Shared ReadOnly Property Number10_7$ = B
Shared ReadOnly Property Number10_8$ = B
Shared ReadOnly Property Number9_1$ = B
Shared ReadOnly Property Number9_11$ = B
Shared ReadOnly Property Number9_13$ = B
Shared ReadOnly Property Number9_14$ = B
Shared ReadOnly Property Number9_15$ = B
Shared ReadOnly Property Number9_16$ = B
Shared ReadOnly Property Number9_17$ = B
Shared ReadOnly Property Number9_20$ = B
Shared ReadOnly Property Number9_21$ = B
Shared ReadOnly Property Number9_29$ = B
Shared ReadOnly Property Number9_3$ = B
Shared ReadOnly Property Number9_30$ = B
Shared ReadOnly Property Number9_30_1$ = B
Shared ReadOnly Property Number9_30_2$ = B
Shared ReadOnly Property Number9_30_3$ = B
Shared ReadOnly Property Number9_30_4$ = B
Shared ReadOnly Property Number9_31$ = B
Shared ReadOnly Property Number9_32$ = B
Shared ReadOnly Property Number9_33$ = B
Shared ReadOnly Property Number9_5$ = B
Shared ReadOnly Property Number9_7$ = B
Shared ReadOnly Property PartName1$ = B
Shared ReadOnly Property PartName2$ = B
Shared ReadOnly Property PartName3$ = B
Shared ReadOnly Property PartName4$ = B
Shared ReadOnly Property PartName5$ = B
End Class
End Namespace
