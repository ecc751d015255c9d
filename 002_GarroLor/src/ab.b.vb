Option Strict Off
Option Explicit On

Namespace ab
    ''' <summary>
    ''' The conversion state the obfuscated FromSTB14 routines share under short names. What ConvData,
    ''' ConvLog or FromSTB14 holds under a readable name the callers now name directly; this keeps
    ''' the rest.
    ''' </summary>
    Friend NotInheritable Class b
    End Class
End Namespace
