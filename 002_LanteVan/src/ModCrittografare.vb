''' <summary>
''' Shifts each character code by an offset taken from the key character at the same position,
''' cycling through the key. That character's code is divided by 10 and truncated. Crittografare
''' adds the offset and Decifrare subtracts it, so Decifrare with the same key restores the text.
''' For example, key "A" (65) gives 6, turning "a" (97) into "g" (103).
''' </summary>
Module ModCrittografare
    Public Function Crittografare(ByVal t As String, ByVal K As String) As String
        'Crittografa t con la chiave K
        Dim I
        Dim C
        Dim j
        Dim K_Code
        Dim tmp As String
        tmp = t
        j = 0
        For I = 1 To Len(t)
            j = j + 1
            If j > Len(K) Then j = 1
            C = Asc(Mid(tmp, I, 1))
            K_Code = Asc(Mid(K, j, 1))
            K_Code = Int(K_Code / 10)
            C = C + K_Code
            Mid(tmp, I, 1) = Chr(C)
        Next I
        Crittografare = tmp

    End Function

    Public Function Decifrare(ByRef t As String, ByRef K As String) As String
        'Decifra t con la chiave K
        Dim I
        Dim C
        Dim j
        Dim K_Code
        Dim tmp As String
        tmp = t
        j = 0
        For I = 1 To Len(t)
            j = j + 1
            If j > Len(K) Then j = 1
            C = Asc(Mid(tmp, I, 1))
            K_Code = Asc(Mid(K, j, 1))
            K_Code = Int(K_Code / 10)
            C = C - K_Code
            Mid(tmp, I, 1) = Chr(C)
        Next I
        Decifrare = tmp
    End Function

End Module
