Option Strict Off
Option Explicit On

''' <summary>
''' Names the polygon builders work with: the three drawing views and the job-file names of the
''' wall and opening tables. The file names, the summary mark and the opening and face labels
''' are text of the hidden job schema and stay blank placeholders here.
''' </summary>
Public Class AxisConstants

    ''' <summary>Label of an opening measured from the far face of the wall (hidden text).</summary>
    Public Shared ReadOnly HantaiFront As String = ""

    Public Shared Function ViewXY() As String
        Return "XY"
    End Function

    Public Shared Function ViewXZ() As String
        Return "XZ"
    End Function

    Public Shared Function ViewYZ() As String
        Return "YZ"
    End Function

    Public Shared Function 正面図名() As String
        Return "正面図"
    End Function

    Public Shared Function 平面図名() As String
        Return "平面図"
    End Function

    Public Shared Function 側面図名() As String
        Return "側面図"
    End Function

    Public Shared Function 特定開口名() As String
        Return ""
    End Function

    Public Shared Function SummaryMarkName() As String
        Return ""
    End Function

    Public Shared Function WwhFileName() As String
        Return ""
    End Function

    Public Shared Function XwhFileName() As String
        Return ""
    End Function

    Public Shared Function WwkFileName() As String
        Return ""
    End Function

    Public Shared Function XwkFileName() As String
        Return ""
    End Function

    Public Shared Function OpenStatusFileName() As String
        Return ""
    End Function

    ' Base-plate and shape kind symbols the bolt builder compares (hidden text).
    Public Shared Function akw() As String
        Return ""
    End Function

    Public Shared Function alk() As String
        Return ""
    End Function

    Public Shared Function alx() As String
        Return ""
    End Function

    Public Shared Function amn() As String
        Return ""
    End Function

    Public Shared Function amy() As String
        Return ""
    End Function

    Public Shared Function anl() As String
        Return ""
    End Function

    Public Shared Function anm() As String
        Return ""
    End Function

    Public Shared Function ann() As String
        Return ""
    End Function

    Public Shared Function ano() As String
        Return ""
    End Function

    Public Shared Function aoj() As String
        Return ""
    End Function

    Public Shared Function aok() As String
        Return ""
    End Function

    Public Shared Function vw() As String
        Return ""
    End Function

    ' The girder table a polygon's HaiFile names (hidden text, like ano for the small beams).
    Public Shared Function Β() As String
        Return ""
    End Function

End Class
