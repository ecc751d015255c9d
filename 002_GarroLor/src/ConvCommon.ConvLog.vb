Option Strict Off
Option Explicit On

Partial Public Class ConvCommon

    ''' <summary>
    ''' Log of one conversion pass: a slot per member read, the section now being converted, the
    ''' sections reported so far and the errors of the table writes.
    ''' </summary>
    Public Class ConvLog

        ''' <summary>
        ''' One ST-Bridge member as it is read: its kind, id, name, section, node ids (1..stbidnum),
        ''' and per node (from 0) its grid numbers (J) and coordinates (W), with the message of a failure.
        ''' </summary>
        Public Class MemberLogStructure
            Public stbBuzai As String = ""
            Public stbId As Integer
            Public stbName As String = ""
            Public stbIdsec As Integer
            Public stbidnum As Integer
            Public stbIdNo(MaxNodes) As Integer
            Public Jx(MaxNodes) As Integer
            Public Jy(MaxNodes) As Integer
            Public Jz(MaxNodes) As Integer
            Public Wx(MaxNodes) As Double
            Public Wy(MaxNodes) As Double
            Public Wz(MaxNodes) As Double
            Public stbErrorMes As String = ""
        End Class
        ''' <summary>Most nodes one member (a slab's outline) is logged with.</summary>
        Public Const MaxNodes As Integer = 100

        Public Class SecLogStructure
            Public SecID As String = ""
            Public SecName As String = ""
            Public SecFloor As String = ""
            Public SecBuzai As String = ""
            Public SecErrorMes As String = ""
        End Class

        Public Shared MemberLog() As MemberLogStructure
        ''' <summary>The member being read; AddMemberLog records it.</summary>
        Public Shared MemberRec As New MemberLogStructure
        Public Shared MemberLogList As New List(Of MemberLogStructure)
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

        ''' <summary>Records the member being read (MemberRec) with its message.</summary>
        Public Shared Sub AddMemberLog()
            MemberLogList.Add(MemberRec)
        End Sub

    End Class

End Class
