' Computes π by Machin's formula and, from it, arctangent, sine, cosine and tangent on Long
' arrays, with each result given Yu_keta digits. Slow results are cached as files that Dir looks
' for in FL_DR. John_Machin writes the π file, and R_D reads it for every degree/radian
' conversion, so R_D raises error 11 until that file exists. Angle mode is held in the shared
' KAKUDO ("D" or "R"). DR_hantei checks the range first, R_D converts degrees to radians at the
' start, and results go back to degrees at the end. The shared pm_c is set to "-" both for a
' rejected input and for a negative difference.
Partial Module BigNumber

    ''' <summary>
    ''' Leaves π in Xn by checking, in order, the finished π file, then the 16·arctan(1/5) part,
    ''' then the 4·arctan(1/239) part; each part that is missing or too short is recomputed and
    ''' written back, so a later call needing no more digits returns at the first check.
    ''' </summary>
    Public Sub John_Machin(ByRef Xn, ByRef keta_xn, ByVal Yu_keta)
        'ﾊﾟｲの計算を行なう
        '   m=3   :  Pai/4 = 4*arctan(1/5)-arctan(1/239)
        Dim k, keta_x5_16, keta_c As Integer
        Dim c(6000), x5_16(6000), c_16(6000) As Long
        Dim file_pai, file_x5_16, file_x239_4, Fname As String

        file_pai = "Pai_10000.dat"    'πが入っている路
        Fname = "" : Fname = Dir(FL_DR & file_pai)
        keta_xn = 0
        If Fname <> "" Then
            Yobikomi(Xn, keta_xn, file_pai)
            ' A cached π that is long enough is accepted and cut to Yu_keta digits; a shorter one
            ' falls through to the rebuild.
            If keta_xn >= Yu_keta Then keta_xn = Yu_keta : Exit Sub
        End If

        file_x5_16 = "arctan5_16.dat"  ' arctan(1/5)*16を入れている路
        Fname = "" : Fname = Dir(FL_DR & file_x5_16)
        keta_xn = 0
        If Fname <> "" Then
            Yobikomi(x5_16, keta_x5_16, file_x5_16)
            If keta_x5_16 > Yu_keta Then GoTo p10000
        End If

        c(0) = 0 : c(1) = 2000
        k = 1
        Arctan(c, Xn, k, keta_xn, Yu_keta)
        c(0) = 1 : c(1) = 16
        k = 1
        ' The factor 16 comes from π = 4·(4·arctan(1/5) − arctan(1/239)) = 16·arctan(1/5) −
        ' 4·arctan(1/239), so the final step is a single subtraction.
        Jyouzan(Xn, c, x5_16, keta_xn, k, keta_x5_16)  '16を掛ける
        file_x5_16 = "arctan5_16.dat"
        Kakikomi(x5_16, keta_x5_16, file_x5_16)
p10000:
        'arctan(1/239)を求める
        file_x239_4 = "arctan239_4.dat"   ' arctan(1/239)*4を入れている路
        Fname = "" : Fname = Dir(FL_DR & file_x239_4)
        keta_xn = 0
        If Fname <> "" Then
            ' The 239 file is read into x5_16 here only to test its length; both parts are read
            ' again at c_16.
            Yobikomi(x5_16, keta_x5_16, file_x239_4)
            If keta_x5_16 > Yu_keta Then GoTo c_16     '239/4の計算なし
        End If
        '
        'arctan(1/239)を計算する
        Init_c(x5_16)
        x5_16(0) = 1 : x5_16(1) = 1 : keta_x5_16 = 1
        c(0) = 1 : c(1) = 239 : keta_c = 1
        ' Forms 1/239 with ten extra digits, so rounding inside the series stays clear of the
        ' digits that are kept.
        FastDevide(x5_16, c, c_16, keta_x5_16, keta_c, k, Yu_keta + 10)
        Arctan(c_16, Xn, k, keta_xn, Yu_keta)
        c(0) = 1 : c(1) = 4 : keta_c = 1
        Jyouzan(Xn, c, x5_16, keta_xn, keta_c, keta_x5_16)
        file_x239_4 = "arctan239_4.dat"  'arctan(1/239)*4の結果を
        Kakikomi(x5_16, keta_x5_16, file_x239_4)             '路の保存
c_16:
        file_x5_16 = "arctan5_16.dat"

        ' Both parts are always read back from their files, so every path reaching this label
        ' subtracts what was stored.
        Yobikomi(x5_16, keta_x5_16, file_x5_16)
        file_x239_4 = "arctan239_4.dat"
        Yobikomi(c, keta_c, file_x239_4)
        Gensan(x5_16, c, Xn, keta_x5_16, keta_c, keta_xn, pm_c)
        ' Kakikomi2 stores π at exactly the requested Yu_keta digits.
        keta_xn = Yu_keta
        file_pai = "Pai_10000.dat"
        Kakikomi2(Xn, keta_xn, file_pai)
    End Sub

    ''' <summary>
    ''' Sets pm_c to "+", then turns it to "-" and calls Error_dame for any angle out of range;
    ''' callers stop when it is "-". In both modes, a value whose element 0 exceeds 1 is rejected.
    ''' </summary>
    Public Sub DR_hantei(ByVal Xa, ByVal keta_xa, ByRef pm_c)
        Dim i As Integer
        Dim PI180(6000) As Long

        pm_c = "+"
        If Xa(0) > 1 Then pm_c = "-" : Error_dame(6)
        If KAKUDO = "D" Then
            If Xa(0) = 1 Then
                If Xa(1) > 90 Then pm_c = "-" : Error_dame(6)
                ' An integer part of exactly 90 degrees passes only when keta_xa is 1.
                If Xa(1) = 90 Then If Not (Xa(0) = 1 And keta_xa = 1) Then _
 pm_c = "-" : Error_dame(6)
            End If
        Else
            If KAKUDO <> "R" Then pm_c = "-" : Error_dame(5)
            If Xa(0) = 1 Then
                If Xa(1) > 1 Then pm_c = "-" : Error_dame(6)
                If Xa(1) = 1 Then
                    ' With an integer part of 1, the radian angle is compared against this fixed
                    ' value, and an Ookiihou result of 2 rejects it.
                    PI180(0) = 1 : PI180(1) = 1 : PI180(2) = 5707
                    PI180(3) = 9632 : PI180(4) = 6794 : PI180(5) = 8966
                    totalketa = keta_xa
                    Ookiihou(PI180, Xa, totalketa, i)
                    If i = 2 Then pm_c = "-" : Error_dame(6)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' "End" gives Lb = Ra·180/π (radians to degrees); any other s_e gives Lb = Ra·π/180. For
    ''' example, Ra = 90 with "Start" gives π/2. Both directions work with 4 extra digits.
    ''' </summary>
    Public Sub R_D(ByVal Ra, ByRef Lb, ByVal keta_ra, ByRef keta_lb, ByVal Yu_keta, ByVal s_e)
        Dim keta, keta_yu, k As Integer
        Dim c(6000), PI180(6000) As Long
        Dim file_pai, Fname As String

        keta = 0
        file_pai = "Pai_10000.dat"    'πが入っている路
        Fname = "" : Fname = Dir(FL_DR & file_pai)
        keta = 0
        If Fname <> "" Then
            Yobikomi(PI180, keta, file_pai)
            If keta >= Yu_keta Then keta = Yu_keta
        Else
            Yu_keta = keta
        End If

        ' Without the π file, keta stays 0, so conversion stops with error 11 and Lb is left
        ' unchanged.
        If keta = 0 Then Error_dame(11) : pm_c = "-" : Exit Sub

        keta_yu = Yu_keta + 4
        If s_e = "End" Then
            Lb(0) = 1 : Lb(1) = 180 : keta_lb = 1
            Jyouzan(Lb, Ra, c, keta_lb, keta_ra, k)
            Warizan_B(c, PI180, Lb, k, keta, keta_lb, keta_yu) '度に変える
        Else
            Jyouzan(PI180, Ra, c, keta, keta_ra, k)
            ' PI180 is reused as the divisor 180 after π has already been multiplied into c.
            PI180(0) = 1 : PI180(1) = 180 : keta = 1
            FastDevide(c, PI180, Lb, k, keta, keta_lb, keta_yu)
        End If
    End Sub

    ''' <summary>
    ''' The Ookiihou result kotae chooses the path: 0 gives 45 directly, 2 first replaces Xm by
    ''' 1/Xm, and any other value runs the series on Xm. Guard digits of +2 and +3 are removed at
    ''' the end.
    ''' </summary>
    Public Sub arctan_cal(ByVal Xm, ByRef Xn, ByVal keta_xm, ByRef keta_xn, ByVal Yu_keta)
        Dim keta_a_16, count, i1, kotae, yu_ketahosei As Integer
        Dim hozon(6000) As Long
        Dim a_16(6000) As Long
        Dim less_more As String

        less_more = "less"
        yu_ketahosei = Yu_keta + 3
        Yu_keta = Yu_keta + 2
        a_16(0) = 1 : a_16(1) = 1 : a_16(2) = 0 : a_16(3) = 0
        count = 1
        keta_a_16 = keta_xm
        Ookiihou(a_16, Xm, keta_a_16, kotae)
        If kotae = 0 Then
            Xn(0) = 1 : Xn(1) = 45 : keta_xn = 1
            If KAKUDO = "D" Then
            Else
                ' In radian mode, 45 degrees is converted to radians before returning.
                R_D(Xn, hozon, keta_xn, i1, yu_ketahosei, "Start")
                Val_copy(hozon, Xn, i1, keta_xn)
            End If
            Exit Sub
        ElseIf kotae = 2 Then
            less_more = "more"
            Warizan_B(a_16, Xm, hozon, count, keta_xm, i1, yu_ketahosei)
            Val_copy(hozon, Xm, i1, keta_xm)
        End If

        ' Xm is at most 1 by this point, so the Arctan series works on a small argument.
        Arctan(Xm, Xn, keta_xm, keta_xn, yu_ketahosei)

        If less_more = "more" Then
            Call John_Machin(Xm, keta_xm, yu_ketahosei)
            hozon(0) = 1 : hozon(1) = 2 : hozon(2) = 0 : i1 = 1
            FastDevide(Xm, hozon, a_16, keta_xm, i1, count, yu_ketahosei)
            ' Uses arctan(x) = π/2 − arctan(1/x) for x above 1; for example, x = 2 gives 1.5708 −
            ' 0.4636 ≈ 1.1071.
            Gensan(a_16, Xn, hozon, count, keta_xn, i1, pm_c)
            Val_copy(hozon, Xn, i1, keta_xn)
        End If
        ' The series yields radians, so degree mode converts the result only at the end.
        If KAKUDO = "D" Then
            R_D(Xn, hozon, keta_xn, i1, Yu_keta, "End")
            Val_copy(hozon, Xn, i1, keta_xn)
        End If
        Yu_keta = Yu_keta - 2
        keta_xn = Yu_keta
    End Sub

    ''' <summary>
    ''' Computes tan as sin/cos with five guard digits. Degree angles of 90 or more stop with error
    ''' 11.
    ''' </summary>
    Public Sub Tan_cal(ByVal Xm, ByRef Xn, ByVal keta_xm, ByRef keta_xn, ByVal Yu_keta)
        Dim keta_c, keta_s As Integer
        Dim c_hozon(6000), c(6000) As Long
        Dim KAKUDO1 As String

        KAKUDO1 = "R"
        Yu_keta = Yu_keta + 5
        pm_c = "+"
        DR_hantei(Xm, keta_xm, pm_c)
        If pm_c = "-" Then Exit Sub
        If KAKUDO = "D" Then
            If Xm(0) = 1 And Xm(1) >= 90 Then
                Error_dame(11)  ' 90度 この場合sin cosの精度が悪い
                Exit Sub
            End If
            ' The angle is copied first because R_D writes the radian value into Xm.
            Val_copy(Xm, c_hozon, keta_xm, keta_s)
            R_D(c_hozon, Xm, keta_s, keta_xm, Yu_keta, "Start")
            ' Setting KAKUDO to "R" keeps both Sin_cal calls from converting again; the original
            ' mode is restored once the division is done.
            KAKUDO1 = "D" : KAKUDO = "R"
        End If

        Sin_cal(Xm, c, keta_xm, keta_c, Yu_keta, "S")
        Sin_cal(Xm, c_hozon, keta_xm, keta_s, Yu_keta, "C")
        Warizan_B(c, c_hozon, Xn, keta_c, keta_s, keta_xn, Yu_keta)
        If KAKUDO1 = "D" Then KAKUDO = "D"
        Yu_keta = Yu_keta - 5
        keta_xn = Yu_keta
    End Sub

    ''' <summary>
    ''' Sums the Taylor series, starting from x for "S" or 1 for "C". Term k is x^(2(k−1)+sc_flag)
    ''' divided by every n from that power down to 2. For example, at k=2 sine gives x³/3/2 = x³/6
    ''' and cosine gives x²/2. Terms with even k are subtracted.
    ''' </summary>
    Public Sub Sin_cal(ByVal Xa, ByRef Xm, ByVal keta_xa, ByRef keta_xm, ByVal Yu_keta, ByVal SorC)
        Dim nx, keta_hozon, keta_atai, mika_tyouhen As Integer
        Dim yu_ketahosei, n, k, keta_a1, ofset, sc_flag, ktc(1) As Integer
        Dim a2(6000), mika(6000) As Long
        Dim keta_mika As Integer
        Dim a_4(6000), a1(6000) As Long
        Dim wa_fugo As String = "+" '和の符号

        yu_ketahosei = Yu_keta + 2
        If KAKUDO = "D" Then Yu_keta = Yu_keta + 1

        pm_c = "+"
        DR_hantei(Xa, keta_xa, pm_c)
        If pm_c = "-" Then Exit Sub

        If KAKUDO = "D" Then
            Val_copy(Xa, a_4, keta_xa, mika_tyouhen)
            R_D(a_4, Xa, mika_tyouhen, keta_xa, Yu_keta, "Start")
        End If

        If SorC = "C" Then
            sc_flag = 0
        Else
            sc_flag = 1
        End If

        If SorC = "C" Then
            Xm(0) = 1 : Xm(1) = 1 : keta_xm = 1
            mika(0) = 1 : mika(1) = 1 : keta_mika = 1
        Else
            Val_copy(Xa, mika, keta_xa, keta_mika)
            Val_copy(Xa, Xm, keta_xa, keta_xm)
        End If
        k = 2 : ofset = 0 : keta_a1 = 1
        a1(0) = 1
        Do
            ' Two multiplications per pass raise mika's power by 2; mika keeps the bare power
            ' while a2 is divided down into the term a_4.
            Jyouzan(mika, Xa, a2, keta_mika, keta_xa, keta_hozon)
            Val_copy(a2, mika, keta_hozon, keta_mika)
            Jyouzan(mika, Xa, a2, keta_mika, keta_xa, keta_hozon)
            Val_copy(a2, mika, keta_hozon, keta_mika)
            nx = 2 * (k - 1) + sc_flag
            For n = nx To 2 Step -1
                'kakeruto eno bunno bun wo eru
                a1(1) = n
                FastDevide(a2, a1, a_4, keta_hozon, keta_a1, mika_tyouhen, yu_ketahosei)
                Val_copy(a_4, a2, mika_tyouhen, keta_hozon)
            Next
            ' A term of the sum's own sign adds to its size; any other is taken away, and the sum
            ' changes sign when the term is the larger.
            If (k Mod 2 = 1) = (wa_fugo = "+") Then
                Kasan(Xm, a_4, Xm, keta_xm, mika_tyouhen, keta_xm)
            Else
                Gensan(Xm, a_4, Xm, keta_xm, mika_tyouhen, keta_xm, pm_c)
                If pm_c = "-" Then wa_fugo = If(wa_fugo = "+", "-", "+")
            End If
            '  c<<0 nara  kuriage wo toru
            ktc(0) = keta_xm
            ' The count is wrapped in ktc so that HashiSeiri can return an updated count.
            HashiSeiri(Xm, ktc) : keta_xm = ktc(0)
            Syusoku_kakunin(a_4, ofset, mika_tyouhen, keta_atai)
            ' The loop has no iteration limit and ends only when Syusoku_kakunin reports a term
            ' small enough for yu_ketahosei digits.
            If keta_atai >= yu_ketahosei Then Exit Do
            k = k + 1
        Loop
        ' Xm holds only the magnitude, so the sign goes back through pm_c; for example, cos 3 rad
        ' comes back with pm_c "-".
        pm_c = wa_fugo
        If KAKUDO = "D" Then Yu_keta = Yu_keta - 1
        keta_xm = Yu_keta
    End Sub
End Module
