Friend NotInheritable Class Fnv1aHasher

    ' objective: compute hash code for the specified string
    ' paramétre: - string 'value', input string, that may be null.
    ' Retour: un entier de 32 bits.
    Friend Shared Function ComputeHash(value As String) As UInt32
        ' A hash code for the specified value. The hash code for the empty string is the 32-bit offset basis.
        Dim hash As UInt32 = &H811C9DC5UI

        ' Nothing and the empty string both skip the loop, so both return &H811C9DC5.
        If value IsNot Nothing Then
            ' Each step mixes one whole UTF-16 code unit, not single bytes.
            For index As Integer = 0 To value.Length - 1

                ' xor the hash value with the next character code,
                ' then multiply that result by the 32-bit FNV prime
                hash = CUInt((CULng(CUInt(AscW(value.Chars(index))) Xor hash) * &H1000193UL) And &HFFFFFFFFUL)

            Next index
        End If

        Return hash
    End Function

End Class
