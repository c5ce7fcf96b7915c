' Stand-in for the program's hidden-string table. The texts behind the keys are not held here:
' each key gives a short name made from the key alone, three lowercase letters (the key modulo
' 17576 written in base 26, a = 0, most significant first).
Public NotInheritable Class StringLookup
    Public Shared Function GetText(ByVal key As Integer) As String
        Dim n As Integer = ((key Mod 17576) + 17576) Mod 17576
        Return ChrW(97 + n \ 676) & ChrW(97 + (n \ 26) Mod 26) & ChrW(97 + n Mod 26)
    End Function

    Public Shared Function GetString(ByVal key As Integer) As String
        Return GetText(key)
    End Function
End Class
