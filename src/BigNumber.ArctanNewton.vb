' Holds arbitrary-precision routines for arctangent and square root that work on Long arrays of
' base-10000 limbs. Element 0 marks where the point falls, and each number's limb count is passed
' beside it. Arctan sums the alternating odd-power series term by term until the newest term is
' negligible. Hei_hou_con refines a floating-point start value of 1/√a and then multiplies it by a
' to get √a. Both rely on the module's Jyouzan, Kasan, Gensan, FastDevide and Syusoku_kakunin
' helpers, and both cap working lengths near the requested precision.
Partial Module BigNumber

#Region "アークタンジェントの計算（Arctan公式利用）"


    Public Sub Arctan(ByVal Xa, ByRef Numc, ByVal keta_xa, ByRef keta_nc, ByVal Y_keta)

        Dim i As Integer, keta As Integer, keta_k1 As Integer, n2 As Long, nn, nn2, keta_i As Integer
        Dim k1(6000) As Long, X1(6000) As Long, i2(6000) As Long

        ' X1 holds the current odd power of x and Numc the running sum, so both start at x, the
        ' series' first term.
        Val_copy(Xa, X1, keta_xa, keta) : Val_copy(Xa, Numc, keta_xa, keta_nc)

        ' n2 is the odd divisor 3, 5, 7, …; the parity of nn picks whether the term is subtracted
        ' or added.
        n2 = 3 : nn = 2 ' 項数

        ' Y_keta is ByVal, so the two guard digits stay local and the caller's value is unchanged.
        Y_keta += 2                     ' 誤差吸収のため 2桁多く計算
        Do
            ' These two products go through k1 to turn X1 into X1·x², the next odd power.
            Jyouzan(X1, Xa, k1, keta, keta_xa, keta_k1)
            If keta_k1 > Y_keta Then keta_k1 = Y_keta + 2               ' 桁数制限

            Jyouzan(Xa, k1, X1, keta_xa, keta_k1, keta)
            If keta > Y_keta Then keta = Y_keta + 2                     ' 桁数制限

            ' The divisor is written as a base-10000 number; for example, n2 = 10001 gives i2(0) =
            ' 2, i2(1) = 1 and i2(2) = 1.
            If n2 < 10000 Then
                i2(0) = 1 : i2(1) = n2 : nn2 = 1                         ' i2( ) = n2 = 2*nn-1
            Else
                i2(0) = 2 : nn2 = 2
                i2(1) = Int(n2 / 10000) : i2(2) = n2 - i2(1) * 10000
            End If

            FastDevide(X1, i2, k1, keta, nn2, keta_k1, Y_keta)          ' k1 = X1 / n2 の計算

            If keta_k1 > Y_keta Then keta_k1 = Y_keta + 2               ' 桁数制限
            ' On the first pass nn = 2, so x³/3 is subtracted; on the next pass nn = 3, so x⁵/5 is
            ' added.
            If nn Mod 2 = 0 Then
                Gensan(Numc, k1, Numc, keta_nc, keta_k1, keta_nc, pm_c)
            Else
                Kasan(Numc, k1, Numc, keta_nc, keta_k1, keta_nc)
            End If
            If keta_nc > Y_keta Then keta_nc = Y_keta + 2               ' 小数点以下の桁数制限

            Syusoku_kakunin(k1, i, Yu_keta, keta_i)                     ' 収束確認
            ' The comparison uses the enlarged Y_keta, so the term must pass the guard digits
            ' before the loop ends.
            If keta_i > Y_keta Then Exit Do
            n2 += 2 : nn += 1
        Loop
        ' Resets the result length to Yu_keta, which drops the guard limbs.
        keta_nc = Yu_keta

    End Sub

#End Region


#Region "平方根の計算(ニュートン法)"
    '--------------------------
    ' 平方根の計算
    ' 小数点以下1000桁程度位まで正確に求める
    '　1÷Sqr(xa)を初速値とし、ニュートン法によって、平方根
    ' を求める
    '--------------------------
    Public Sub Hei_hou_con(ByVal Numa, ByRef Numc, ByVal keta_na, ByRef keta_nc, ByVal Yu_keta)
        Dim i As Integer, j As Integer, Num_kaisuu As Integer
        Dim k1(6000) As Long, k2(6000) As Long, k3(6000) As Long
        Dim kz(6000) As Long, kz1(6000) As Long, pm As String
        Dim z As Double, ss As String, keta As Integer, m As Integer
        Dim keta_k1 As Integer, keta_k2 As Integer, keta_k3 As Integer, keta_kz1 As Integer
        Dim keta_kz(1) As Integer

        Num_kaisuu = Yu_keta + 1
        keta = keta_na
        ' 初回で0なら終了
        If keta = 0 Or Numa(1) = 0 Then Error_dame(2) : Exit Sub

        '----ベキの前提計算----
        If Numa(0) > 0 Then
            j = Int((Numa(0) + 1) / 2)
        Else
            j = Int(Math.Abs(Numa(0)) / 2) * -1
        End If
        '----ベキ前提計算----

        If keta_na = 1 Then z = 1 / Math.Sqrt(Numa(1))
        If keta_na = 2 Then
            z = 1 / Math.Sqrt(Numa(1) * 10000 + Numa(2)) * 100
        End If
        If keta_na > 2 Then
            z = 1 / Math.Sqrt(Numa(1) * 10000 * 10000 + Numa(2) * 10000 + Numa(3)) * 10000
        End If
        '----ベキ復元計算----
        z = z / (100 ^ (Numa(0) - 1))
        ss = Trim(Str(CDec(z))) ' 初速計算 

        ' Text that begins with the point gets a leading zero before Goketa_henkan parses it.
        If Left(ss, 1) = "." Then ss = "0" & ss
        Goketa_henkan(ss, kz, m)

        Dim keta_stop As Integer = 0, keta_ii As Integer
        For i = 1 To 30
            ' Each pass sets h = 1 − a·z² in kz1 and then updates z to z·(1 + h(4 + 3h)/8).
            Jyouzan(kz, kz, k1, m, m, keta_k1)                  ' kz * kz
            If keta_k1 > Yu_keta Then keta_k1 = Yu_keta + 2     ' 制限

            Jyouzan(Numa, k1, k2, keta_na, keta_k1, keta_k2)    ' k2 = Numa * k1
            If keta_k2 > Yu_keta Then keta_k2 = Yu_keta + 2     ' 制限

            k1(0) = 1 : k1(1) = 1 : keta_k1 = 1
            pm = ""
            Gensan(k1, k2, kz1, keta_k1, keta_k2, keta_kz1, pm)

            ' When pm is "0", the code takes a·z² as exactly 1, so z needs no further correction.
            If pm = "0" Then Exit For

            k1(0) = 1 : k1(1) = 3 : keta_k1 = 1
            Jyouzan(k1, kz1, k2, keta_k1, keta_kz1, keta_k2)    ' k2 = 3 * kz1

            k1(0) = 1 : k1(1) = 4 : keta_k1 = 1               ' k1 = 4
            ' When pm is "-", kz1 holds |h|, so these steps compute 4 − 3|h| and 1 − … instead.
            If pm <> "-" Then
                Kasan(k1, k2, k3, keta_k1, keta_k2, keta_k3)    ' k3 = k1 + k2
            Else
                pm_c = ""
                Gensan(k1, k2, k3, keta_k1, keta_k2, keta_k3, pm_c)
            End If
            Jyouzan(k3, kz1, k2, keta_k3, keta_kz1, keta_k2)

            If keta_k2 > Yu_keta Then keta_k2 = Yu_keta + 2
            k1(0) = 1 : k1(1) = 8 : keta_k1 = 1
            FastDevide(k2, k1, k3, keta_k2, keta_k1, keta_k3, Yu_keta)

            k1(0) = 1 : k1(1) = 1 : keta_k1 = 1
            If pm <> "-" Then
                Kasan(k1, k3, k2, keta_k1, keta_k3, keta_k2)
            Else
                pm = ""
                Gensan(k1, k3, k2, keta_k1, keta_k3, keta_k2, pm)
            End If
            Jyouzan(kz, k2, k3, m, keta_k2, keta_k3)

            If keta_k3 > Yu_keta Then keta_k3 = Yu_keta + 2
            keta_kz(0) = m
            ' Val_copy2 returns the new length through keta_kz, so m must be read back from it.
            Val_copy2(k3, kz, keta_k3, keta_kz)
            m = keta_kz(0)

            ' Convergence is judged on the size of the correction h, not on z itself.
            Syusoku_kakunin(kz1, keta_stop, keta_kz1, keta_ii)  ' 収束の確認

            If Num_kaisuu <= keta_ii Then Exit For
        Next i
        m = Num_kaisuu + 1
        ' Multiplies a by z ≈ 1/√a to get √a, using Yu_keta + 2 limbs of z.
        Jyouzan(Numa, kz, Numc, keta_na, m, keta_nc)
        If pm_c <> "0" Then keta_nc = Yu_keta ' 負の数の1位を考慮した場合、これが必要 
    End Sub

#End Region


End Module
