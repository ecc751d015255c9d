Option Strict Off
Option Explicit On

Namespace ab
    ''' <summary>
    ''' The conversion state the obfuscated FromSTB14 routines share under short names. What ConvData,
    ''' ConvLog or FromSTB14 holds under a readable name the callers now name directly; this keeps
    ''' the rest.
    ''' </summary>
    Friend NotInheritable Class b
        Inherits Global.Queries.HiddenTable

        ' Switches the routines test and no file sets (False, as they start).
        Friend Shared zq As Boolean
        Friend Shared zr As Boolean
        ''' <summary>A grid point: its coordinates, and whether a node of the file has moved it.</summary>
        Friend Class cf
            Public x As Double
            Public y As Double
            Public z As Double
            Public RewritingFlag As Boolean
        End Class
        ''' <summary>The grid points by X axis, Y axis and story number (read by FromSTB14_Nodes; no file fills it).</summary>
        Friend Shared node(,,) As cf

        ''' <summary>The number format of offsets written to the placement tables (hidden text).</summary>
        Shared ReadOnly Property aan$ = B
    End Class
End Namespace
