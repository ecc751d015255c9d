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

        ''' <summary>
        ''' Records each section of a converted table (rows 1 to UBound): its mark and floors, as the
        ''' section list of the log.
        ''' </summary>
        Public Shared Sub AddSecLog(rows() As FileFormat.CCCSTAxStructure)
            If rows Is Nothing Then Return
            For i As Integer = 1 To UBound(rows)
                AddTableRow(rows(i).Fugo, rows(i).Bkai, rows(i).Tkai)
            Next
        End Sub
        Public Shared Sub AddSecLog(rows() As FileFormat.GGGSTAxStructure)
            If rows Is Nothing Then Return
            For i As Integer = 1 To UBound(rows)
                AddTableRow(rows(i).Fugo, rows(i).Bkai, rows(i).Tkai)
            Next
        End Sub
        ''' <summary>The foundation sections of a converted table (rows 1 to UBound): their marks, which carry no floors.</summary>
        Public Shared Sub AddSecLog(rows() As FileFormat.FFFSTAxStructure)
            If rows Is Nothing Then Return
            For i As Integer = 1 To UBound(rows)
                SecLogList.Add(New SecLogStructure With {.SecName = rows(i).Fugo, .SecBuzai = SecLog.SecBuzai})
            Next
        End Sub
        Private Shared Sub AddTableRow(mark As String, bottomFloor As Integer, topFloor As Integer)
            SecLogList.Add(New SecLogStructure With {.SecName = mark, .SecFloor = FloorLabel(bottomFloor, topFloor), .SecBuzai = SecLog.SecBuzai})
        End Sub
        ''' <summary>"2" for one floor; "2", the separator and "5" for floors 2 to 5, as the section conversion labels floors.</summary>
        Private Shared Function FloorLabel(bottomFloor As Integer, topFloor As Integer) As String
            If topFloor <= bottomFloor Then Return CStr(bottomFloor)
            Return bottomFloor & ab.di.ϊ() & topFloor
        End Function

        ''' <summary>
        ''' Reports each pair of rows (1 to UBound) that give one mark to overlapping floors: the job
        ''' finds a member's section by mark and floor, so only the first of them would be found.
        ''' Returns how many were reported.
        ''' </summary>
        Public Shared Function CheckSecLog(rows() As FileFormat.CCCSTAxStructure) As Integer
            Dim found As Integer = 0
            If rows Is Nothing Then Return 0
            For i As Integer = 1 To UBound(rows) - 1
                For j As Integer = i + 1 To UBound(rows)
                    If Trim(rows(i).Fugo) = Trim(rows(j).Fugo) AndAlso rows(i).Bkai <= rows(j).Tkai AndAlso rows(j).Bkai <= rows(i).Tkai Then
                        SecLogList.Add(New SecLogStructure With {.SecName = rows(j).Fugo, .SecFloor = FloorLabel(Math.Max(rows(i).Bkai, rows(j).Bkai), Math.Min(rows(i).Tkai, rows(j).Tkai)), .SecBuzai = SecLog.SecBuzai, .SecErrorMes = ab.di.apn & rows(j).Fugo})
                        found += 1
                    End If
                Next
            Next
            Return found
        End Function

        ''' <summary>Records the member being read (MemberRec) with its message.</summary>
        Public Shared Sub AddMemberLog()
            MemberLogList.Add(MemberRec)
        End Sub

    End Class

End Class
