Option Strict Off

Partial Module BigNumber


    Public Sub Root(ByVal Numa, ByRef Numc, ByVal keta_na, ByRef keta_nc, ByVal Yu_keta)


        Dim Numb() As Long
        Dim Novn() As Long
        Dim Novx() As Long
        Dim Norm() As Long
        Dim Norn() As Long
        Dim Gyotyou, Gyousuu, Yu, Joujougyousuu, Ouku As Integer
        Dim j As Integer
        Dim Kouho, Amari As Long
        Dim NorxNovn(1) As Integer
        Dim Norn_keta As Integer
        Dim digitN, digitXN_low, dNorn As Integer
        Dim double_Yu As Double
        Dim double_suu As Double
        Dim keta, hyoujijouken, ketabun As Integer
        ReDim Novn(6000)
        ReDim Numb(6000)
        ReDim Novx(6000)
        ReDim Norm(6000)
        ReDim Norn(6000)

        Init_c(Numc)

        Gyousuu = Yu_keta
        Yu = 0

        ' A zero group count or a zero leading group is rejected before any digit is computed.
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


        ' Yu records that the radicand is multiplied by 100 here; the same flag makes the end of
        ' this routine multiply the root by a one-group factor.
        If ((Joujougyousuu Mod 2 = 1) And (Numa(1) < 10)) Then

            Yu = 1
            Novn(0) = 1
            Novn(1) = 100
            Norn_keta = 1
            Jyouzan(Numa, Novn, Novx, keta_na, Norn_keta, digitXN_low)

            Val_copy(Novx, Numa, digitXN_low, keta_na)
            Numa(keta_na + 1) = Nothing

            Gyousuu = Gyousuu + 1
        End If

        Numb(0) = Joujougyousuu
        If Numa(0) > 0 Then
            ketabun = Numa(0) - Int(Numa(0) / 2) * 2
        Else
            If (Numa(0) = 0) Then
                ketabun = 0
            Else
                ketabun = Math.Abs(Numa(0)) - Int(Math.Abs(Numa(0)) / 2) * 2
            End If
        End If

        ' An odd exponent takes the first root group from one input group, an even one from two,
        ' e.g. 1234,5678 gives Int(Sqrt(12345678)) = 3513.
        If (ketabun = 1) Then
            double_Yu = Numa(1)
        Else
            double_Yu = Numa(1) * 10000 + Numa(2)
        End If

        Numb(1) = Int(Math.Sqrt(double_Yu))
        keta = 1
        ' Norm holds twice the root found so far and serves as the trial divisor, e.g. leading
        ' group 12 gives root 3, remainder 3, Norm 6.
        Norm(1) = Numb(1) * 2
        digitN = 1
        Norm(0) = 1
        NorxNovn(0) = digitN
        Ketaseiri(Norm, NorxNovn)
        digitN = NorxNovn(0)

        If (ketabun = 1) Then
            Novn(1) = Numa(1) - Numb(1) * Numb(1)
            Norn_keta = 1
            Novn(0) = 1
        Else
            Amari = Numa(1) * 10000 + Numa(2) - Numb(1) * Numb(1)
            Novn(1) = Int(Amari / 10000)
            Novn(2) = Amari - Novn(1) * 10000
            Norn_keta = 2
            Novn(0) = 2
        End If

        NorxNovn(0) = Norn_keta

        HashiSeiri(Novn, NorxNovn)
        Norn_keta = NorxNovn(0)

        ' Index of the first input group not yet used: 2 after one group, 3 after two.
        Ouku = 2 - ketabun + 1

        For Gyotyou = 1 To Gyousuu - 1

            ' Each pass brings down two input groups, because one four-digit root group consumes
            ' eight digits of the radicand.
            Novn(Norn_keta + 1) = Numa(Ouku)
            Novn(Norn_keta + 2) = Numa(Ouku + 1)
            Norn_keta = Norn_keta + 2
            Ouku = Ouku + 2

            Novn(0) = Novn(0) + 2

            digitN = digitN + 1
            Norm(0) = Norm(0) + 1

            double_Yu = Novn(1) * 10000 + Novn(2)

            If (Novn(0) > Norm(0)) Then
                double_suu = Norm(1) * 10000 + Norm(2)
                Kouho = Int(double_Yu / double_suu * 10000)
            Else
                double_suu = Norm(1) * 10000 + Norm(2)
                Kouho = Int(double_Yu / double_suu)
            End If

            NorxNovn(0) = Norn_keta
            HashiSeiri(Novn, NorxNovn)
            Norn_keta = NorxNovn(0)

            pm_c = ""

            hyoujijouken = 2
            ' The estimate from the leading groups can be too large, so it is lowered until
            ' Ookiihou stops reporting 2.
            Do While hyoujijouken = 2

                Norn(0) = 1

                dNorn = 1
                Norn(1) = Kouho
                Norm(digitN) = Kouho

                Jyouzan(Norm, Norn, Novx, digitN, dNorn, digitXN_low)

                totalketa = Novn(0)

                Ookiihou(Novn, Novx, totalketa, hyoujijouken)

                Kouho = Kouho - 1

            Loop

            ' The loop decrements once after its last test, so this restores the value that was
            ' last tested.
            Kouho = Kouho + 1

            Gensan(Novn, Novx, Norn, Norn_keta, digitXN_low, dNorn, pm_c)

            ' Stops early when the remainder is zero, enough groups are produced and the new group
            ' is zero.
            If pm_c = "0" And keta * 2 >= keta_na And Kouho = 0 Then Exit For

            For j = 0 To Norn_keta
                Novn(j) = Norn(j)
            Next j

            keta = keta + 1
            Numb(keta) = Kouho

            NorxNovn(0) = Norn_keta
            HashiSeiri(Novn, NorxNovn)
            Norn_keta = NorxNovn(0)

            ' The accepted group already sits in Norm(digitN); adding it again doubles it, and
            ' Ketaseiri2 carries any overflow.
            Norm(digitN) = Norm(digitN) + Kouho
            NorxNovn(0) = digitN
            Ketaseiri2(Norm, NorxNovn)
            digitN = NorxNovn(0)
        Next

        NorxNovn(0) = keta
        Ketaseiri(Numb, NorxNovn)
        keta = NorxNovn(0)
        If Yu = 1 Then
            Novn(0) = 0
            Novn(1) = 1000
            Norn_keta = 1
            Jyouzan(Numb, Novn, Novx, keta, Norn_keta, digitXN_low)
            Val_copy(Novx, Numc, digitXN_low, keta_nc)
        Else
            Val_copy(Numb, Numc, keta, keta_nc)

        End If


        keta_nc = Yu_keta

    End Sub
    Public Sub Divide(ByVal Numa, ByVal Numb, ByRef Numc, _
                         ByVal keta_na, ByVal keta_nb, ByRef keta_nc, _
                         ByVal Yu_keta)

        Dim Quot() As Long
        Dim Quot_low() As Long
        Dim Tara() As Long
        Dim Quot_henkan() As Long
        Dim pm() As Long
        Dim NorxNovn() As Long
        Dim i As Integer
        Dim Digit_MinusN As Integer
        Dim hikuno_keta As Long
        Dim Digit_pm As Integer
        Dim double_Hikuno As Double
        Dim keta1, Ke As Integer
        Dim keta_pm, Digit_pmN As Long
        Dim ketasuu As Integer

        ReDim pm(6000)
        ReDim Tara(6000)
        ReDim NorxNovn(1)
        ReDim Quot_low(6000)
        ReDim Quot(6000)
        ReDim Quot_henkan(6000)


        ' Only the first two groups are tested for a zero divisor.
        If (Numb(1) + Numb(2) = 0) Then
            Error_dame(0)
            Exit Sub
        End If

        Init_c(Numc)

        For i = keta_na + 1 To Num_keta
            Numa(i) = Nothing
        Next i

        ketasuu = 6
        ' The first reciprocal estimate uses up to three leading divisor groups, scaled by 10000
        ' per group; divisor 2 gives 5000.
        double_Hikuno = 1 / Numb(1) * 10000

        If keta_nb = 2 Then

            double_Hikuno = 1 / (Numb(1) * 10000 + Numb(2)) * 10000 * 10000

        End If

        If keta_nb > 2 Then

            double_Hikuno = 1 / ((Numb(1) * 10000 * 10000) + Numb(2) * 10000 + Numb(3)) * 10000 * 10000 * 10000

        End If

        double_Hikuno = Str(double_Hikuno)
        Goketa_henkan(double_Hikuno, Tara, hikuno_keta)
        ' The reciprocal's exponent is the negated divisor exponent plus one.
        Tara(0) = 1 - Numb(0)
        pm_c = ""

        For Ke = 1 To 30

            ' With e = 1 - t*b, the steps below form 1 + e + e*e and multiply t by it, tripling
            ' the correct digits per pass; a zero e means t is exact.
            Jyouzan(Tara, Numb, Quot, hikuno_keta, keta_nb, Digit_pm)

            If Digit_pm > Yu_keta Then Digit_pm = Digit_pm + 2

            pm(0) = 1 : pm(1) = 1
            Digit_pmN = 1

            Gensan(pm, Quot, Quot_low, Digit_pmN, Digit_pm, keta_pm, pm_c)


            If pm_c = "0" Then Exit For

            NorxNovn(0) = keta_pm
            HashiSeiri(Quot_low, NorxNovn)
            keta_pm = NorxNovn(0)

            Jyouzan(Quot_low, Quot_low, Quot_henkan, keta_pm, keta_pm, Digit_MinusN)
            If Digit_MinusN > Yu_keta Then Digit_MinusN = Digit_MinusN + 2

            pm(0) = 1 : pm(1) = 1
            Digit_pmN = 1

            Kasan(pm, Quot_henkan, Quot, Digit_pmN, Digit_MinusN, Digit_pm)

            ' A negative e makes the e term a subtraction.
            If pm_c = "-" Then
                pm_c = ""
                Gensan(Quot, Quot_low, pm, Digit_pm, keta_pm, Digit_pmN, pm_c)
            Else
                Kasan(Quot, Quot_low, pm, Digit_pm, keta_pm, Digit_pmN)
            End If

            Jyouzan(pm, Tara, Quot_henkan, Digit_pmN, hikuno_keta, Digit_MinusN)

            If Digit_MinusN > Yu_keta Then Digit_MinusN = Digit_MinusN + 2

            Val_copy(Quot_henkan, Tara, Digit_MinusN, hikuno_keta)

            Syusoku_kakunin(pm, ketasuu, Digit_pmN, keta1)

            ' Stops once Syusoku_kakunin reports more settled groups than the requested precision.
            If Yu_keta < keta1 Then
                Exit For
            End If

        Next

        ' If the reciprocal is not exact, it is limited to Yu_keta + 1 + keta_na groups
        ' and the quotient to Yu_keta groups.
        If pm_c <> "0" Then hikuno_keta = Yu_keta + 1 + keta_na

        Jyouzan(Numa, Tara, Numc, keta_na, hikuno_keta, keta_nc)
        If pm_c <> "0" Then keta_nc = Yu_keta


    End Sub

End Module
