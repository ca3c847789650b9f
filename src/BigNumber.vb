' Stores multi-limb base-10000 numbers in Long arrays and uses them to compute natural logarithms,
' logarithms to a given base, and powers. Element 0 of each array counts the integer-part limbs,
' the limbs follow from element 1, and the length travels separately; for example, 1.1 is stored
' as 1, 1, 1000 with length 2. Log_cal scales its input toward 1 by factors of 1.1, runs
' Logarism's series on the remainder and adds back multiples of a cached ln 1.1. Jouyou_taisu
' divides two such logarithms, while Ruijo_cal passes integer exponents to S_Ruijo and otherwise
' evaluates exp(b ln a) through e_x. Signs are carried separately as "+" or "-" strings.
Partial Module BigNumber

    Public Numa(6000) As Long '計算する数a
    Public Numb(6000) As Long '計算する数b
    Public Numc(6000) As Long '計算する数c(結果)
    Public Tan_keta As Long
    Public keta_a As Integer
    Public totalketa As Integer
    Public ln As Double
    Public stime, etime
    ''' <summary>
    ''' Concatenated directly in front of the file name in Log_cal, so it must include its trailing
    ''' separator.
    ''' </summary>
    Public FL_DR As String 'LOGファイルの出力先
    Public KAKUDO As String '角度（DrawLine用）
    Public pm_a As String 'Numaの正負符号
    Public pm_b As String 'Numbの正負符号
    Public Ca(11000) As Integer '計算回数

    '
    '   【底を指定した対数】
    '
    Public Sub Jouyou_taisu(ByVal Xa As Object, ByVal Xb As Object, ByRef Xc As Object, _
                             ByVal keta_xa As Object, ByVal keta_xb As Object, ByRef keta_xc As Object, _
                             ByVal Yu_keta As Object, ByRef pm_c As Object)
        '   keta_xa >= keta_xb

        Dim pm_a, pm_b As String
        Dim w(6000), z(6000) As Long
        Dim kak_a, kak_b As Integer

        'Xaを配列に入れる
        pm_a = "+"
        ' The pm_a and pm_b declared inside this Sub hide the module fields of the same name, so
        ' the module-level signs are not changed.
        Log_cal(Xa, Xc, keta_xa, keta_xc, Yu_keta, pm_c)
        pm_a = pm_c
        ' ln Xa is copied out because Xc is reused for ln Xb.
        Val_copy(Xc, w, keta_xc, kak_a)
        'Xbを配列に入れる
        pm_b = "+"
        Log_cal(Xb, Xc, keta_xb, keta_xc, Yu_keta, pm_c)
        pm_b = pm_c
        Val_copy(Xc, z, keta_xc, kak_b)

        ' As in any division, like signs give a positive quotient.
        If pm_a = pm_b Then
            pm_a = "+"
        Else
            pm_a = "-"
        End If

        ' ln Xa / ln Xb is the logarithm of Xa to base Xb.
        Divide(w, z, Xc, kak_a, kak_b, keta_xc, Yu_keta)
        pm_c = pm_a
        keta_xc = Yu_keta
    End Sub

    '
    '   【累乗】
    '
    Public Sub Ruijo_cal(ByVal Xa As Object, ByVal Xb As Object, ByRef Xc As Object, _
                              ByVal keta_xa As Object, ByVal keta_xb As Object, ByRef keta_xc As Object, _
                              ByVal Yu_keta As Object, ByRef pm_c As Object)
        'keta_xa >= keta_xb
        Dim c As String
        Dim kak_ba, kak_na As Integer
        Dim W(6000), Wa(6000) As Long

        ' Element 0 equal to the length means the exponent has no fractional limbs, so exact
        ' repeated multiplication replaces the log/exp route.
        If Xb(0) = keta_xb Then
            S_Ruijo(Xa, Xb, Xc, keta_xa, keta_xb, keta_xc, Yu_keta)
            Exit Sub
        End If

        c = "+"

        '   B又を配列に入れる
        Val_copy(Xb, W, keta_xb, kak_ba)

        '   A叉
        Log_cal(Xa, Xc, keta_xa, keta_xc, Yu_keta, pm_c)
        ' Log_cal leaves the magnitude of ln Xa in Xc and its sign in pm_c, which is kept in c.
        c = pm_c

        ' Xb times |ln Xa| goes into Wa, and e_x turns it into exp(Wa) in Xc.
        Jyouzan(Xc, W, Wa, keta_xc, kak_ba, kak_na)
        e_x(Wa, Xc, kak_na, keta_xc, Yu_keta)

        ' A negative logarithm (Xa below 1) is handled by inverting, dividing the single-limb 1 by
        ' the result; for Xa = 0.5 and Xb = 0.5, exp(0.5·0.693) ≈ 1.414 and 1/1.414 ≈ 0.707.
        If c = "-" Then
            W(0) = 1
            W(1) = 1
            kak_ba = 1
            Warizan_B(W, Xc, Wa, kak_ba, keta_xc, kak_na, Yu_keta)
            Val_copy(Wa, Xc, kak_na, keta_xc)
            pm_c = "+"
        End If

    End Sub

    '   冪乗計算（指数が整数の場合）
    Public Sub S_Ruijo(ByVal Xa As Object, ByVal Xb As Object, ByRef Xc As Object, _
                         ByVal keta_xa As Object, ByVal keta_xb As Object, ByRef keta_xc As Object, _
                         ByVal Yu_keta As Object)
        Dim W(6000), WW(6000), N As Long
        Dim i, k, kak_La As Integer
        Dim Lc As Integer

        ' Only one- or two-limb exponents (below 10^8) are handled; longer ones return without
        ' writing Xc.
        If keta_xb > 2 Then
            Exit Sub
        End If

        ' For example, limbs 3 and 25 give N = 30025.
        N = Xb(1)
        If keta_xb = 2 Then
            N = Xb(1) * 10000 + Xb(2)
        End If
        Val_copy(Xa, Xc, keta_xa, keta_xc)
        If N = 1 Then
            Exit Sub
        End If
        ' Each outer pass squares a fresh copy of Xa up to Xa^i, where i is the largest power of
        ' two not above N, multiplies it into the accumulator WW (starting at 1) and subtracts i
        ' from N; for N = 5, WW becomes Xa^4, N drops to 1, and the last step yields Xa^5.
        i = 1
        WW(0) = 1 : WW(1) = 1 : kak_La = 1
        While N >= (i * 2)
            While N >= (i * 2)
                Jyouzan(Xc, Xc, W, keta_xc, keta_xc, Lc)
                Val_copy(W, Xc, Lc, keta_xc)
                i = i * 2
            End While
            Jyouzan(WW, Xc, W, kak_La, keta_xc, Lc)
            For k = 0 To keta_xa Step 1
                Xc(k) = Xa(k)
            Next k
            keta_xc = keta_xa
            N = N - i
            i = 1
            Val_copy(W, WW, Lc, kak_La)
        End While
        ' N is now 0 or 1; when N is 0 from the start, WW stays 1, so Xa^0 gives 1.
        If N = 1 Then
            Jyouzan(WW, Xa, Xc, kak_La, keta_xa, keta_xc)
        Else
            Val_copy(WW, Xc, kak_La, keta_xc)
        End If
    End Sub

    '
    '   【対数計算】
    Public Sub Log_cal(ByVal Xn As Object, ByRef Xc As Object, ByVal keta_xn As Object, _
                        ByRef keta_xc As Object, ByVal Yu_keta As Object, ByRef pm_c As Object)

        Dim n, kai, kai1, kak_d As Integer
        Dim d As Integer
        Dim c, FL, pm_d As String
        Dim FLd, FLA As Integer
        Dim Wd(6000), WWd(6000), Lnd(6000) As Long
        Dim ss As Integer
        Dim sw As Integer


        '   有効桁数を一時桁数に代入
        d = Yu_keta + 2
        '   符号
        pm_d = "+"
        pm_c = "+"

        ' A zero length or a zero leading limb goes to Error_dame(5) and leaves Xc unset.
        If keta_xn = 0 Or Xn(1) = 0 Then
            Error_dame(5)
            Exit Sub
        End If
        ' Exactly 1 returns ln 1 = 0.
        If keta_xn = 1 And Xn(1) = 1 And Xn(0) = 1 Then
            Xc(0) = 1 : Xc(1) = 0
            keta_xc = 1
            Exit Sub
        End If

        ' ln 1.1 is cached in log1_1.dat; when the file is missing or holds fewer than d limbs, it
        ' is recomputed with Logarism and rewritten, so later calls at that precision skip the
        ' series.
        FL = "log1_1.dat"
        c = ""
        c = Dir(FL_DR & FL)
        FLd = 0
        If c <> "" Then
            Yobikomi(Lnd, FLd, FL)
        End If
        '
        '   ln(1.1)の値が必要な桁数まで作られているか？
        If FLd < d Then
            Wd(0) = 1 : Wd(1) = 1 : Wd(2) = 1000
            n = 2
            Logarism(Wd, Lnd, n, FLd, d, pm_c)
            FL = "log1_1.dat"
            Kakikomi(Lnd, FLd, FL)
        End If

        ' Wd is reset to 1.1 because Logarism overwrites its input array with x − 1.
        Wd(0) = 1 : Wd(1) = 1 : Wd(2) = 1000 : n = 2
        ss = Xn(0)
        If Wd(0) > Xn(0) Then
            ss = Wd(0)
        End If
        sw = (keta_xn - Xn(0))
        If (n - Wd(0)) > (keta_xn - Xn(0)) Then
            sw = (n - Wd(0))
        End If
        ' kai spans the larger integer part plus the larger fractional part of the two values, the
        ' width over which Ookiihou compares them.
        kai = ss + sw

        FLA = 0
        Ookiihou(Wd, Xn, kai, FLA)
        If FLA = 0 Then
            ' With FLA 0, Xn goes to the series unchanged and kai1 keeps its default of 0.
            GoTo pp2
        End If
        ' While Xn is the larger value, it is divided by 1.1 and kai1 counts the divisions, giving
        ' ln Xn = kai1·ln 1.1 + ln(remainder).
        If FLA = 2 Then
            kai1 = 1
            While FLA = 2
                FastDevide(Xn, Wd, WWd, keta_xn, n, kak_d, d)

                ss = WWd(0)
                If Wd(0) > WWd(0) Then
                    ss = Wd(0)
                End If
                sw = (kak_d - WWd(0))

                If (n - Wd(0)) > (kak_d - WWd(0)) Then
                    sw = (n - Wd(0))
                End If
                kai = ss + sw
                FLA = 0
                Ookiihou(Wd, WWd, kai, FLA)
                Val_copy(WWd, Xn, kak_d, keta_xn)
                If FLA = 2 Then
                    kai1 = kai1 + 1
                End If
            End While
        Else
            ' Values from 1 up to 1.1 need no scaling; below 1, Xn is multiplied by 1.1 until the
            ' product reaches 1, with kai1 counting the multiplications and the sign made
            ' negative.
            If Xn(0) > 0 Then
                GoTo pp2
            Else
                pm_d = "-"
                pm_c = "-"
                kai1 = 1
                WWd(0) = 1 : WWd(1) = 1
                kak_d = 1
                While FLA = 1
                    Jyouzan(Xn, Wd, WWd, keta_xn, n, kak_d)
                    Val_copy(WWd, Xn, kak_d, keta_xn)
                    If WWd(0) < 1 Then
                        kai1 = kai1 + 1
                    Else
                        FLA = 2
                    End If
                End While
            End If
        End If

pp2:
        ' kai1 becomes one or two limbs (12345 gives 1 and 2345), so Xc = kai1·ln 1.1.
        If kai1 < 10000 Then
            WWd(0) = 1 : WWd(1) = kai1 : kak_d = 1
        Else
            WWd(0) = 2 : kak_d = 2
            WWd(1) = Int(kai1 / 10000)
            WWd(2) = kai1 - WWd(1) * 10000
        End If
        Jyouzan(Lnd, WWd, Xc, FLd, kak_d, keta_xc)
        '
        Logarism(Xn, Wd, keta_xn, n, d, pm_c)
        If pm_d = "+" Then
            Kasan(Xc, Wd, Xc, keta_xc, n, keta_xc)
        Else
            ' For inputs below 1, ln Xn = −(kai1·ln 1.1 − ln remainder), so the difference is kept
            ' as a magnitude with pm_c set to "-".
            Gensan(Xc, Wd, Xc, keta_xc, n, keta_xc, pm_c)
            pm_c = "-"
        End If
        keta_xc = Yu_keta
    End Sub
    '
    Public Sub Logarism(ByVal Xn As Object, ByRef Xc As Object, ByVal keta_xn As Object, _
                        ByRef keta_xc As Object, ByVal Yu_keta As Object, ByVal pm_c As Object)

        Dim i As Integer
        Dim Cd(1), n, kak_d, k, kaid, c, kak_ln, d As Integer
        Dim Wc(6000), WWc(6000), Dc(6000) As Long

        ' Only arrays with at most one integer limb, first limb 1 and second limb at most 1000 are
        ' accepted, which keeps x − 1 small enough for fast convergence.
        If Xn(0) > 1 Then
            Error_dame(4) : Exit Sub
        End If
        If Not (Xn(1) = 1 And Xn(2) <= 1000) Then
            Error_dame(4) : Exit Sub
        End If

        d = Yu_keta + 2
        kaid = 0

        WWc(0) = 1 : WWc(1) = 1 : n = 1

        ' x = Xn − 1 is trimmed by HashiSeiri (length passed through Cd(0)) and written into both
        ' Xn, the running power, and Xc, the sum, which replaces the caller's array contents.
        Gensan(Xn, WWc, Wc, keta_xn, n, kak_d, pm_c)
        Cd(0) = kak_d
        HashiSeiri(Wc, Cd)
        kak_d = Cd(0)
        For i = 0 To kak_d Step 1
            Xn(i) = Wc(i)
            Xc(i) = Wc(i)
        Next i

        ' Clears the limb just past the new length so that no leftover digit of the longer input
        ' remains.
        If keta_xn > kak_d Then
            Xn(kak_d + 1) = Nothing
        End If
        keta_xn = kak_d

        keta_xc = kak_d
        k = 2
        '   Taylor展開
loop6:
        ' Each pass computes x^k, caps its length near d + 2 limbs, divides by k, and subtracts
        ' the term for even k or adds it for odd k, following ln(1+x) = x − x²/2 + x³/3 − ….
        Jyouzan(Xn, Wc, WWc, keta_xn, kak_d, n)
        If n > (d) Then
            n = d + 2
        End If
        Val_copy(WWc, Xn, n, keta_xn)
        If k < 10000 Then
            WWc(0) = 1 : WWc(1) = k : n = 1
        Else
            WWc(0) = 2 : n = 2
            WWc(1) = Int(k / 10000)
            WWc(2) = k - WWc(1) * 10000
        End If
        Call FastDevide(Xn, WWc, Dc, keta_xn, n, kak_ln, d)
        If k Mod 2 = 0 Then
            Gensan(Xc, Dc, Xc, keta_xc, kak_ln, keta_xc, pm_c)
        Else
            Kasan(Xc, Dc, Xc, keta_xc, kak_ln, keta_xc)
        End If
        ' Terms keep being added while Syusoku_kakunin reports c no greater than d, which is
        ' Yu_keta plus two guard limbs.
        Call Syusoku_kakunin(Dc, kaid, kak_ln, c)
        If c <= d Then
            k = k + 1
            GoTo loop6
        End If

        keta_xc = Yu_keta

    End Sub
End Module
