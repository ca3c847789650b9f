' Divides and multiplies numbers stored as arrays. Element 0 holds the exponent, counted in
' groups, and elements 1 onward hold base-10000 digit groups, most significant first. FastDevide
' does short division by a one- or two-group divisor. Warizan_B does long division: it guesses
' each quotient group, gets the trial product from Jyouzan and checks it by subtracting with
' Gensan. Each result is passed to HashiSeiri with its length set to Yu_keta, and the module-level
' pm_c carries the sign flag Gensan reports.
Partial Module BigNumber

    Public Sub FastDevide(ByVal a As Object, ByVal b As Object, ByRef c As Object, ByVal keta_a As Object, ByVal keta_b As Object, ByRef keta_c As Object, ByVal Yu_keta As Object)
        Dim aa As Integer, shou1 As Double, amari As Double, shou3 As Long, amari1 As Long
        Dim kt As Integer, kt0 As Integer, i1 As Integer
        Dim mm(1) As Integer
        Init_c(c)
        kt0 = Yu_keta + 1
        ' Groups of a past its length, up to Yu_keta+1, are cleared so the division loop reads
        ' zeros there.
        If kt0 > keta_a Then
            For i1 = keta_a + 1 To kt0
                a(i1) = Nothing
            Next
        End If
        ' Only one- or two-group divisors are handled here; a longer divisor returns with c only
        ' initialised.
        If keta_b > 2 Then Exit Sub
        shou3 = b(1) * 10000 + b(2)
        If keta_b = 1 Then shou3 = b(1)
        If shou3 = 0 Then Error_dame(0) : Exit Sub
        kt = a(0) - b(0) + 1
        ' A two-group divisor is divided as one whole value, so the quotient gains one more
        ' leading group in its exponent.
        If keta_b = 2 Then kt = kt + 1
        amari1 = 0
        For aa = 1 To kt0 + 1
            ' Each step divides the carried remainder plus the next group. For 7 / 2 this gives
            ' c(1)=3 with 1 carried as 10000, then c(2)=5000, so the result reads 3.5000.
            shou1 = Int((amari1 + a(aa)) / shou3)
            amari = amari1 + a(aa) - shou1 * shou3
            c(aa) = CLng(shou1)
            amari1 = amari * 10000
            ' Stops early once the remainder is zero and all of a's own groups are used.
            If amari1 = 0 And aa > keta_a Then Exit For
        Next
        c(0) = kt
        '-----hashiseiri
        keta_c = Yu_keta
        mm(0) = keta_c
        pm_c = ""
        HashiSeiri(c, mm)
        keta_c = mm(0)
    End Sub

    Public Sub Warizan_B(ByVal a As Object, ByVal b As Object, ByRef c As Object, ByVal kta As Object, ByVal ktb As Object, ByRef ktc As Object, ByVal Yu_keta As Object)
        Dim sm1(6000) As Long, sm2(6000) As Long, sm3(6000) As Long, sm4 As Long, sm5 As Long
        Dim i1 As Integer, aa As Long, sa As Integer, sb As Integer, y As Double, kt0 As Integer
        Dim t1 As Long, s1 As Integer, s2 As Integer, t2 As Long, t0 As Long, d1 As Double
        Dim m1(1) As Integer
        Init_c(c)
        ktc = 0
        kt0 = Yu_keta + 1
        For i1 = kta + 1 To kt0
            a(i1) = Nothing
        Next
        sa = kta : sb = ktb
        '-----b(1,0)==0 dame!!!
        c(0) = a(0) - b(0) + 1
        ' d1 approximates the divisor from its two leading groups and is used to guess each
        ' quotient group.
        d1 = b(1) + b(2) * 0.0001
        If ktb = 1 Then d1 = b(1)
        If d1 = 0 Then Error_dame(0) : Exit Sub
        b(0) = ktb
        ' The first quotient group is tried from a(1)/b(1) downward until subtracting the trial
        ' product from a's leading ktb groups is not negative. That remainder then replaces those
        ' groups, and setting sm4 to 1 ends the loop.
        If b(1) < a(1) Then
            For i1 = 1 To ktb
                sm1(i1) = a(i1)
            Next i1
            sm1(0) = ktb : t2 = ktb : sm5 = Int(a(1) / b(1))
            For sm4 = sm5 To 1 Step -1
                sm2(1) = sm4 : sm2(0) = 1
                t0 = 1
                Jyouzan(sm2, b, sm3, t0, ktb, t1)
                pm_c = ""
                Gensan(sm1, sm3, sm2, t2, t1, t0, pm_c)
                If pm_c = "-" Then
                Else
                    For i1 = 1 To ktb
                        a(i1) = sm2(i1)
                    Next
                    c(1) = sm4 : sm4 = 1
                End If
            Next
        Else
            c(1) = 0
        End If
        sm1(0) = ktb + 1 : t2 = ktb + 1
        For aa = 2 To kt0
            s1 = 1
            ' The window of ktb+1 groups starts one group back, so it holds the running remainder
            ' plus the next group of a.
            For s2 = aa - 1 To aa + sb - 1
                sm1(s1) = a(s2) : s1 = s1 + 1
            Next s2
            c(aa) = 0
            y = a(aa - 1) * 10000 + a(aa)
            ' When the two leading groups are below d1, this quotient group is zero.
            If y < d1 Then pm_c = "" : GoTo tt
            sm5 = Int(y / d1)
            For sm4 = sm5 To 1 Step -1
                sm2(1) = sm4 : sm2(0) = 1
                t0 = 1
                Jyouzan(sm2, b, sm3, t0, ktb, t1)
                ' A window that starts with a zero group is as long as a product of ktb groups, so
                ' the product gets the same leading zero group before the two are compared.
                If sm1(1) = 0 And t1 = ktb Then
                    For i1 = t1 To 1 Step -1 : sm3(i1 + 1) = sm3(i1) : Next
                    sm3(1) = 0 : sm3(0) = ktb + 1 : t1 = ktb + 1
                End If
                pm_c = ""
                Gensan(sm1, sm3, sm2, t2, t1, t0, pm_c)
                If pm_c = "-" Then
                Else
                    s1 = 1
                    For s2 = aa - 1 To aa + ktb - 1
                        a(s2) = sm2(s1) : s1 = s1 + 1
                    Next s2
                    c(aa) = sm4 : sm4 = 1
                End If
            Next
tt:
            ' Ends the loop early once a's given groups are consumed, Gensan reported "0" and the
            ' leading remainder group is zero.
            If aa >= sa And pm_c = "0" And a(aa - 1) = 0 Then aa = kt0
            If ktc > kt0 Then aa = kt0
            pm_c = ""
        Next
        pm_c = ""
        '---------Hashi_kesu
        m1(0) = Yu_keta
        Ketaseiri(c, m1)
        HashiSeiri(c, m1)
        ktc = m1(0)
    End Sub

    Public Sub Jyouzan(ByVal a As Object, ByVal b As Object, ByRef c As Object, ByVal kta As Object, ByVal ktb As Object, ByRef keta As Object)
        Dim aa As Integer, bb As Integer, shou1 As Double, amari As Double, shou2 As Long, amari1 As Long
        Dim m1(1) As Integer
        Init_c(c)
        amari1 = 0
        c(0) = a(0) + b(0) - 1 : shou2 = 0
        For aa = 1 To kta
            For bb = 1 To ktb
                ' Terms whose position is past Yu_keta+3 are skipped, so the product is only
                ' accurate to the working length.
                If aa + bb < Yu_keta + 4 Then
                    shou1 = a(aa) * b(bb)
                    ' A term of 10^8 or more is split: the low four digits stay here and the rest
                    ' moves one position higher. At the first position there is no higher slot, so
                    ' the rest waits in shou2.
                    If shou1 < 100000000 Then
                        c(aa + bb - 1) = c(aa + bb - 1) + CLng(shou1)
                    Else
                        amari = Int(shou1 / 10000)
                        shou1 = shou1 - amari * 10000
                        c(aa + bb - 1) = c(aa + bb - 1) + CLng(shou1)
                        If aa + bb - 2 = 0 Then
                            shou2 = amari
                        Else
                            c(aa + bb - 2) = c(aa + bb - 2) + CLng(amari)
                        End If
                    End If
                End If
            Next
            ' bb ends at ktb+1, so carries are normalised up to position aa+ktb after each row.
            m1(0) = aa + bb - 1
            Ketaseiri2(c, m1)
        Next
        If shou2 = 0 Then
        Else
            For aa = m1(0) To 1 Step -1
                c(aa + 1) = c(aa)
            Next
            c(1) = shou2 : m1(0) = m1(0) + 1
            If a(0) > 0 And b(0) > 0 Then c(0) = c(0) + 1
            If a(0) * (b(0)) = 0 And a(0) + b(0) > 0 Then c(0) = c(0) + 1
        End If
        ' A first group above 9999 becomes a new leading group. For example, 15000 becomes groups
        ' 1 and 5000, and the exponent rises by one.
        If c(1) > 9999 Then
            amari1 = Int(c(1) / 10000) : c(1) = c(1) - amari1 * 10000 : m1(0) = m1(0) + 1 : c(0) = c(0) + 1
            For aa = m1(0) To 2 Step -1
                c(aa) = c(aa - 1)
            Next
            c(1) = amari1
        End If
        HashiSeiri(c, m1)
        keta = m1(0)
    End Sub
End Module
