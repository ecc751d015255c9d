' Stand-in for SCLib4, an outside library GarroLor calls: only its NoSpc string helper, written
' here from its callers (names and section symbols read from fixed-width job fields, compared
' after their blanks are taken out).
Namespace SCLib4

    Public Module CLIB

        ''' <summary>The text with every half-width and full-width space taken out; Nothing gives "".</summary>
        Public Function NoSpc(text As String) As String
            If text Is Nothing Then Return ""
            Return text.Replace(" ", "").Replace(ChrW(&H3000), "")
        End Function

    End Module

End Namespace
