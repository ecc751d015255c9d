Option Strict Off
Option Explicit On

Partial Public Class ConvCommon

    ''' <summary>
    ''' Log of one conversion pass: a slot per member read, the section now being converted, the
    ''' sections reported so far and the errors of the table writes.
    ''' </summary>
    Public Class ConvLog

        Public Class MemberLogStructure
        End Class

        Public Class SecLogStructure
            Public SecID As String = ""
            Public SecName As String = ""
            Public SecFloor As String = ""
            Public SecBuzai As String = ""
            Public SecErrorMes As String = ""
        End Class

        Public Shared MemberLog() As MemberLogStructure
        ''' <summary>The section being converted; AddSecLog records it.</summary>
        Public Shared SecLog As New SecLogStructure
        Public Shared SecLogList As New List(Of SecLogStructure)
        Public Shared ErrorList As New List(Of String)
        ''' <summary>Set when SRC columns also get their base record.</summary>
        Public Shared SRCBaseFlag As Boolean

        ''' <summary>Records a copy of the current section with its message (kind 0: a renamed mark).</summary>
        Public Shared Sub AddSecLog(kind As Integer)
            SecLogList.Add(New SecLogStructure With {.SecID = SecLog.SecID, .SecName = SecLog.SecName, .SecFloor = SecLog.SecFloor, .SecBuzai = SecLog.SecBuzai, .SecErrorMes = SecLog.SecErrorMes})
        End Sub

    End Class

End Class
