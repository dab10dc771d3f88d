Imports Microsoft.VisualBasic
''' <summary>
''' Reversibly shifts character codes with a repeating key; Decifrare subtracts exactly what
''' Crittografare adds, so it restores the text only with the same key.
''' </summary>
Module ModCrittografare
    Public Function Crittografare(ByVal t As String, ByVal K As String) As String
        Dim X, i, y, Z
        Crittografare = t
        X = 0
        For i = 1 To Len(t)
            X = X + 1
            If X > Len(K) Then X = 1
            y = Asc(Mid(t, i, 1))
            Z = Asc(Mid(K, X, 1))
            ' The shift is the key character's code divided by ten, rounded down: key "A" (65)
            ' gives 6, so "a" (97) becomes "g" (103).
            Z = Int(Z / 10)
            y = y + Z
            Mid(Crittografare, i, 1) = Chr(y)
        Next i
    End Function
    Public Function Decifrare(ByRef t As String, ByRef K As String) As String
        Dim X, i, y, Z
        Decifrare = t
        X = 0
        For i = 1 To Len(t)
            X = X + 1
            If X > Len(K) Then X = 1
            y = Asc(Mid(t, i, 1))
            Z = Asc(Mid(K, X, 1))
            Z = Int(Z / 10)
            y = y - Z
            Mid(Decifrare, i, 1) = Chr(y)
        Next i
    End Function
End Module
