''' <summary>
''' Checks identifier strings by shape: a nine-digit number with a computed check digit, a
''' fifteen-character form built on it, and letter-digit patterns.
''' </summary>
Module Common

    Public Function IsValidSIN(ByVal mySin As String) As Boolean
        Dim t As String = ""
        Dim i As Integer
        Dim ck As Integer

        If Len(StrDigits(mySin)) = 9 And Len(mySin) = 9 Then
            ' Str prefixes a space that Val reads as 0, so t sums the digits of each doubled
            ' even-position digit. For 046454286: 8,8,8,16 give 31, odd digits 0,6,5,2 give 13.
            For i = 2 To 8 Step 2
                t = t & Str(Val(Mid(mySin, i, 1)) * 2)
            Next
            For i = 1 To 7 Step 2
                t = t & Mid(mySin, i, 1)
            Next
            For i = 1 To Len(t)
                ck = ck + Val(Mid(t, i, 1))
            Next
            ' Round the sum up to the next ten: 44 gives 6, the ninth digit.
            If ck / 10 = Int(ck / 10) Then
                ck = 0
            Else
                ck = Int(ck / 10) * 10 + 10 - ck
            End If
            IsValidSIN = (ck = CInt(Mid(mySin, 9, 1)))
        Else
            IsValidSIN = False
        End If
    End Function

    Public Function IsValidBN15(ByVal sin As String) As Boolean

        ' Otherwise the default False is returned; the last four characters must be digits.
        If IsValidSIN(Left(sin, 9)) And (Mid(sin, 10, 2) = "RC" Or Mid(sin, 10, 2) = "RM" Or Mid(sin, 10, 2) = "RP" Or Mid(sin, 10, 2) = "RT" Or Mid(sin, 10, 2) = "MC" Or Mid(sin, 10, 2) = "NP" Or Mid(sin, 10, 2) = "RR" Or Mid(sin, 10, 2) = "PG" Or Mid(sin, 10, 2) = "RZ") And Len(StrDigits(Mid(sin, 12, 4))) = 4 And Len(sin) = 15 Then
            IsValidBN15 = True
        End If

    End Function

    Public Function StrDigits(ByVal str As String) As String
        Dim i As Integer
        Dim c As String
        StrDigits = ""
        For i = 1 To Len(str)
            c = Mid(str, i, 1)
            If c >= "0" And c <= "9" Then
                StrDigits = StrDigits & c
            End If
        Next
    End Function

    Public Function IsValidNR(ByVal str As String) As Boolean
        ' The pattern is unanchored, but nine characters force the match to span the whole string.
        If str.Length = 9 And System.Text.RegularExpressions.Regex.IsMatch(str, "[A-Z]{3}[0-9]{6}") Then
            Return True
        End If
    End Function

    Function IsValidTrust(ByVal myTrust As String) As Boolean
        ' Each # matches one digit.
        Return myTrust Like "T########"
    End Function

    Public Function IsValidRepID(ByVal str As String) As Boolean
        Return System.Text.RegularExpressions.Regex.IsMatch(str, "^[A-Z0-9]{7}$")
    End Function

End Module
