Option Strict Off
Option Explicit On

' Names of the girder and foundation conversions (FromSTB14.17-.19, .25, .29, .30) that no file
' holds: the program's own hidden texts, each the blank placeholder (as FromSTB14.HiddenNames.vb).
Partial Public Module FromSTB14
    ''' <summary>The head of the S girder messages (FromSTB14.19): hidden text.</summary>
    Private ReadOnly Property msgERR$ = HiddenBlank
End Module
