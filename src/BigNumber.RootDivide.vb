' Square root and division for multi-precision numbers held as arrays of base-10000 groups, with
' element 0 holding the exponent and elements 1 onward the groups. Root works like long-hand
' square root, one result group per two input groups. It keeps a running remainder in Nokori,
' twice the root so far as the trial divisor in Nibai, and the result groups in Numb. Divide
' refines a double-precision seed into a reciprocal of the divisor, then multiplies the dividend
' by it. Both use shared multiply, add, subtract and compare helpers and the module-level flag
' pm_c.
Option Strict Off

Partial Module BigNumber


    ''' <summary>
    ''' Root writes the square root of Numa, to Yu_keta groups, into Numc; error 2 is raised for an
    ''' empty input or a zero leading group.
    ''' </summary>
    Public Sub Root(ByVal Numa, ByRef Numc, ByVal keta_na, ByRef keta_nc, ByVal Yu_keta)


        Dim Numb() As Long
        Dim Nokori() As Long
        Dim Seki() As Long
        Dim Nibai() As Long
        Dim W() As Long
        Dim Gyotyou, Gyousuu, Yu, Joujougyousuu, Tsugi As Integer
        Dim j As Integer
        Dim Kouho, Amari As Long
        Dim ktc(1) As Integer
        Dim keta_nokori As Integer
        Dim digitN, keta_seki, keta_w As Integer
        Dim double_Yu As Double
        Dim double_suu As Double
        Dim keta, hyoujijouken, ketabun As Integer
        ReDim Nokori(6000)
        ReDim Numb(6000)
        ReDim Seki(6000)
        ReDim Nibai(6000)
        ReDim W(6000)

        Init_c(Numc)

        Gyousuu = Yu_keta
        Yu = 0

        If (keta_na = 0 Or Numa(1) = 0) Then
            Error_dame(2)
            Exit Sub
        End If

        If Numa(0) > 0 Then
            ' Result exponent is half the input exponent, rounded up.
            Joujougyousuu = Int((Numa(0) + 1) / 2)
        Else
            Joujougyousuu = -Int(Math.Abs(Numa(0)) / 2)
        End If


        ' For an odd result exponent with a one-digit leading group, the input is multiplied by
        ' 100 and one extra group is computed; at the end the root is multiplied by the exponent-0
        ' group 1000, since sqrt(100x) times one tenth equals sqrt(x).
        If ((Joujougyousuu Mod 2 = 1) And (Numa(1) < 10)) Then

            Yu = 1
            Nokori(0) = 1
            Nokori(1) = 100
            keta_nokori = 1
            Jyouzan(Numa, Nokori, Seki, keta_na, keta_nokori, keta_seki)

            Val_copy(Seki, Numa, keta_seki, keta_na)
            Numa(keta_na + 1) = Nothing

            Gyousuu = Gyousuu + 1
        End If

        Numb(0) = Joujougyousuu
        If Numa(0) > 0 Then
            ' ketabun is the parity of the exponent's magnitude: 1 means the leading pair holds
            ' one group, 0 means two.
            ketabun = Numa(0) - Int(Numa(0) / 2) * 2
        Else
            If (Numa(0) = 0) Then
                ketabun = 0
            Else
                ketabun = Math.Abs(Numa(0)) - Int(Math.Abs(Numa(0)) / 2) * 2
            End If
        End If

        If (ketabun = 1) Then
            double_Yu = Numa(1)
        Else
            ' Two leading groups are combined into one value, e.g. groups 12 and 3456 give 123456.
            double_Yu = Numa(1) * 10000 + Numa(2)
        End If

        Numb(1) = Int(Math.Sqrt(double_Yu))
        keta = 1
        ' Nibai holds twice the root found so far and serves as the trial divisor, e.g. leading
        ' group 12 gives root 3, remainder 3, Nibai 6.
        Nibai(1) = Numb(1) * 2
        digitN = 1
        Nibai(0) = 1
        ktc(0) = digitN
        Ketaseiri(Nibai, ktc)
        digitN = ktc(0)

        If (ketabun = 1) Then
            Nokori(1) = Numa(1) - Numb(1) * Numb(1)
            keta_nokori = 1
            Nokori(0) = 1
        Else
            ' Example: 123456 has floor root 351, so Amari = 123456 - 123201 = 255, split into
            ' high group 0 and low group 255.
            Amari = Numa(1) * 10000 + Numa(2) - Numb(1) * Numb(1)
            Nokori(1) = Int(Amari / 10000)
            Nokori(2) = Amari - Nokori(1) * 10000
            keta_nokori = 2
            Nokori(0) = 2
        End If

        ktc(0) = keta_nokori

        HashiSeiri(Nokori, ktc)
        keta_nokori = ktc(0)

        ' Tsugi is the index of the first input group not yet used: 2 after one leading group, 3
        ' after two.
        Tsugi = 2 - ketabun + 1

        For Gyotyou = 1 To Gyousuu - 1

            ' Each pass brings down the next two input groups, as long-hand square root brings
            ' down a digit pair.
            Nokori(keta_nokori + 1) = Numa(Tsugi)
            Nokori(keta_nokori + 2) = Numa(Tsugi + 1)
            keta_nokori = keta_nokori + 2
            Tsugi = Tsugi + 2

            Nokori(0) = Nokori(0) + 2

            digitN = digitN + 1
            Nibai(0) = Nibai(0) + 1

            double_Yu = Nokori(1) * 10000 + Nokori(2)

            ' The next group is estimated from the two leading groups of remainder and divisor,
            ' scaled by 10000 when the remainder is longer than the divisor.
            If (Nokori(0) > Nibai(0)) Then
                double_suu = Nibai(1) * 10000 + Nibai(2)
                Kouho = Int(double_Yu / double_suu * 10000)
            Else
                double_suu = Nibai(1) * 10000 + Nibai(2)
                Kouho = Int(double_Yu / double_suu)
            End If

            ktc(0) = keta_nokori
            HashiSeiri(Nokori, ktc)
            keta_nokori = ktc(0)

            pm_c = ""

            hyoujijouken = 2
            ' The candidate is placed as Nibai's last group and multiplied by itself-extended
            ' divisor; it is lowered until the product no longer exceeds the remainder, and the
            ' decrement after the last comparison is undone below.
            Do While hyoujijouken = 2

                W(0) = 1

                keta_w = 1
                W(1) = Kouho
                Nibai(digitN) = Kouho

                Jyouzan(Nibai, W, Seki, digitN, keta_w, keta_seki)

                totalketa = Nokori(0)

                Ookiihou(Nokori, Seki, totalketa, hyoujijouken)

                Kouho = Kouho - 1

            Loop

            Kouho = Kouho + 1

            Gensan(Nokori, Seki, W, keta_nokori, keta_seki, keta_w, pm_c)

            ' Stops early when the remainder is exactly zero, enough groups are produced and the
            ' new group is zero.
            If pm_c = "0" And keta * 2 >= keta_na And Kouho = 0 Then Exit For

            For j = 0 To keta_nokori
                Nokori(j) = W(j)
            Next j

            keta = keta + 1
            Numb(keta) = Kouho

            ktc(0) = keta_nokori
            HashiSeiri(Nokori, ktc)
            keta_nokori = ktc(0)

            ' The accepted group already sits in Nibai(digitN); adding it again doubles it, and
            ' Ketaseiri2 carries any overflow.
            Nibai(digitN) = Nibai(digitN) + Kouho
            ktc(0) = digitN
            Ketaseiri2(Nibai, ktc)
            digitN = ktc(0)
        Next

        ktc(0) = keta
        Ketaseiri(Numb, ktc)
        keta = ktc(0)
        If Yu = 1 Then
            Nokori(0) = 0
            Nokori(1) = 1000
            keta_nokori = 1
            Jyouzan(Numb, Nokori, Seki, keta, keta_nokori, keta_seki)
            Val_copy(Seki, Numc, keta_seki, keta_nc)
        Else
            Val_copy(Numb, Numc, keta, keta_nc)

        End If


        ' The reported length is always Yu_keta, even when the loop stopped early.
        keta_nc = Yu_keta

    End Sub
    Public Sub Divide(ByVal Numa, ByVal Numb, ByRef Numc, _
                         ByVal keta_na, ByVal keta_nb, ByRef keta_nc, _
                         ByVal Yu_keta)

        Dim Quot() As Long
        Dim Gosa() As Long
        Dim Gyaku() As Long
        Dim Quot_henkan() As Long
        Dim pm() As Long
        Dim ktc() As Long
        Dim i As Integer
        Dim Digit_MinusN As Integer
        Dim keta_gyaku As Long
        Dim Digit_pm As Integer
        Dim double_gyaku As Double
        Dim keta1, Ke As Integer
        Dim keta_gosa, Digit_pmN As Long
        Dim ketasuu As Integer

        ReDim pm(6000)
        ReDim Gyaku(6000)
        ReDim ktc(1)
        ReDim Gosa(6000)
        ReDim Quot(6000)
        ReDim Quot_henkan(6000)


        ' A divisor whose first two groups sum to zero is rejected with error 0.
        If (Numb(1) + Numb(2) = 0) Then
            Error_dame(0)
            Exit Sub
        End If

        Init_c(Numc)

        ' Groups beyond keta_na are cleared so stale values do not enter the final product.
        For i = keta_na + 1 To Num_keta
            Numa(i) = Nothing
        Next i

        ketasuu = 6
        ' The seed reciprocal uses up to three leading divisor groups, e.g. a single group 2 gives
        ' 1/2 × 10000 = 5000.
        double_gyaku = 1 / Numb(1) * 10000

        If keta_nb = 2 Then

            double_gyaku = 1 / (Numb(1) * 10000 + Numb(2)) * 10000 * 10000

        End If

        If keta_nb > 2 Then

            double_gyaku = 1 / ((Numb(1) * 10000 * 10000) + Numb(2) * 10000 + Numb(3)) * 10000 * 10000 * 10000

        End If

        double_gyaku = Str(double_gyaku)
        Goketa_henkan(double_gyaku, Gyaku, keta_gyaku)
        ' The reciprocal's exponent is 1 minus the divisor's exponent.
        Gyaku(0) = 1 - Numb(0)
        pm_c = ""

        ' Each pass takes e = 1 - Gyaku × Numb and sets Gyaku to Gyaku × (1 + e + e²), which
        ' roughly triples the correct digits; at most 30 passes run, and an exact reciprocal ends
        ' the loop at once.
        For Ke = 1 To 30

            Jyouzan(Gyaku, Numb, Quot, keta_gyaku, keta_nb, Digit_pm)

            If Digit_pm > Yu_keta Then Digit_pm = Digit_pm + 2

            pm(0) = 1 : pm(1) = 1
            Digit_pmN = 1

            Gensan(pm, Quot, Gosa, Digit_pmN, Digit_pm, keta_gosa, pm_c)


            If pm_c = "0" Then Exit For

            ktc(0) = keta_gosa
            HashiSeiri(Gosa, ktc)
            keta_gosa = ktc(0)

            Jyouzan(Gosa, Gosa, Quot_henkan, keta_gosa, keta_gosa, Digit_MinusN)
            If Digit_MinusN > Yu_keta Then Digit_MinusN = Digit_MinusN + 2

            pm(0) = 1 : pm(1) = 1
            Digit_pmN = 1

            Kasan(pm, Quot_henkan, Quot, Digit_pmN, Digit_MinusN, Digit_pm)

            ' A negative error means e is negative, so its magnitude is subtracted from 1 + e²
            ' instead of added.
            If pm_c = "-" Then
                pm_c = ""
                Gensan(Quot, Gosa, pm, Digit_pm, keta_gosa, Digit_pmN, pm_c)
            Else
                Kasan(Quot, Gosa, pm, Digit_pm, keta_gosa, Digit_pmN)
            End If

            Jyouzan(pm, Gyaku, Quot_henkan, Digit_pmN, keta_gyaku, Digit_MinusN)

            If Digit_MinusN > Yu_keta Then Digit_MinusN = Digit_MinusN + 2

            Val_copy(Quot_henkan, Gyaku, Digit_MinusN, keta_gyaku)

            ' Convergence is judged from the correction factor pm; the loop ends once keta1
            ' exceeds Yu_keta.
            Syusoku_kakunin(pm, ketasuu, Digit_pmN, keta1)

            If Yu_keta < keta1 Then
                Exit For
            End If

        Next

        ' If the reciprocal is not exact, it is limited to Yu_keta + 1 + keta_na groups
        ' and the quotient to Yu_keta groups.
        If pm_c <> "0" Then keta_gyaku = Yu_keta + 1 + keta_na

        ' The quotient is the dividend times the reciprocal.
        Jyouzan(Numa, Gyaku, Numc, keta_na, keta_gyaku, keta_nc)
        If pm_c <> "0" Then keta_nc = Yu_keta


    End Sub

End Module
