' Multi-precision routines for e^x, the constant e, the falling factorial n!/(n-r)! and the
' binomial coefficient. Numbers are Long vectors: element 0 holds the count of integer groups, and
' the following elements hold base-10000 groups, with the group count passed alongside. e_x and e
' add Taylor terms one at a time. Each term is built with Jyouzan and repeated one-group
' FastDevide calls, added with Kasan, and the loop stops once Syusoku_kakunin places the term's
' first significant group beyond the working precision. e caches its result in a data file, and
' Combination divides Kaijou_keisan's product down after both check their operands with
' Seisu_hantei.
Partial Module BigNumber

    Public Sub e_x(ByVal Xm, ByRef Xn, ByVal keta_xm, ByRef keta_xn, ByVal Yu_keta)

        '指数関数e^Xを計算する
        'Xm  :引数のベクトル
        'Xn  :計算結果のベクトル
        'keta_xm :引数のベクトルの桁数
        'keta_xn :戻り値のベクトルの桁数

        Dim Yux_keta As Integer
        Dim keta_yux As Integer
        Dim X_keta As Integer
        Dim m As Long
        Dim y As Integer
        Dim y_keta As Integer
        Dim ofset As Integer
        Dim sy_keta As Integer

        Dim x As Long
        Dim Yux() As Long
        Dim nXm() As Long
        Dim ny() As Long
        Dim C1() As Long

        ReDim Yux(6000)
        ReDim nXm(6000)
        ReDim ny(6000)
        ReDim C1(6000)
        '有効桁数に2桁だけプラスして、最後に無効桁を切捨てる
        X_keta = Yu_keta + 2

        '1の時
        If keta_xm = 1 And Xm(0) = 1 And Xm(1) = 1 Then
            ' An argument of exactly 1 is handed to e, which can reuse the stored constant.
            Call e(Xn, keta_xn, Yu_keta)
            Exit Sub
        End If

        '0の時（項がすべて 0 で収束の判定に届かない）
        If Xm(1) = 0 Then
            ' The result is 1: one integer group, group value 1, length 1.
            Xn(0) = 1 : Xn(1) = 1 : keta_xn = 1
            Exit Sub
        End If

        'ベクトルの初期化
        C1(0) = 1
        ' C1 is a one-group divisor whose single group is overwritten with each factor; y is its
        ' length.
        y = 1
        ' m is the power of the next term, starting at 2 because 1 + x is added before the loop.
        m = 2
        ofset = 0

        Xn(0) = 1
        Xn(1) = 1
        keta_xn = 1

        ' nXm keeps the undivided power x^(m-1) for building the next power.
        Call Val_copy(Xm, nXm, keta_xm, keta_yux)
        Call Kasan(Xn, Xm, Xn, keta_xn, keta_xm, keta_xn)

        Do
            ' Yux becomes x^m, and it is copied into nXm before any division so that the next
            ' power comes from the raw value, not from the divided term.
            Call Jyouzan(Xm, nXm, Yux, keta_xm, keta_yux, Yux_keta)
            Call Val_copy(Yux, nXm, Yux_keta, keta_yux)

            ' Dividing by m, m-1, ..., 2 gives x^m/m!. For m=3, x^3 is divided by 3 and then by 2,
            ' giving x^3/6. The factorial is redone for every term rather than carried over.
            For x = m To 2 Step -1
                C1(1) = x
                Call FastDevide(Yux, C1, ny, Yux_keta, y, y_keta, X_keta)
                Call Val_copy(ny, Yux, y_keta, Yux_keta)
            Next
            Kasan(Xn, Yux, Xn, keta_xn, Yux_keta, keta_xn)
            Call Syusoku_kakunin(Yux, ofset, Yux_keta, sy_keta)
            ' Summing ends once the term's first significant group lies past X_keta, so it can no
            ' longer change the kept groups.
            If sy_keta > X_keta Then
                Exit Do
            End If
            m = m + 1
        Loop
        ' Only the requested groups are reported, which drops the two guard places.
        keta_xn = Yu_keta
    End Sub


    'Eの値を計算する

    'Xn   :計算結果が戻るベクトル
    'keta_xn:戻り値のベクトルの桁数
    Public Sub e(ByRef Xn, ByRef keta_xn, ByVal Yu_keta)


        Dim x As Long
        Dim keta_x As Integer
        Dim fl_name As String
        Dim fl_Read As String
        Dim x1 As Long
        Dim y As Integer
        Dim keta_y As Integer
        Dim xX As Integer
        Dim x_keta As Integer
        Dim sy_keta As Integer
        Dim my1() As Long
        Dim my2() As Long
        Dim my3() As Long
        '初期化
        ReDim my1(6000)
        ReDim my2(6000)
        ReDim my3(6000)

        '有効桁数に2桁だけプラスして、最後に無効桁を切捨てる
        xX = Yu_keta + 2

        'Eの計算結果が記憶されているデータファイルから値を読みこみ

        fl_name = "Sizentaisu.dat"
        fl_Read = ""
        ' Dir yields no name when the file is missing, which leaves keta_xn at 0 and forces the
        ' computation.
        fl_Read = Dir(FL_DR & fl_name)
        keta_xn = 0

        If fl_Read <> "" Then
            Call Yobikomi(Xn, keta_xn, fl_name)
        End If
        ' The stored value is recomputed when nothing was read or the stored value is shorter than
        ' requested; otherwise it is used as read.
        If keta_xn < Yu_keta Then
            ' Starts from 1 + 1/1! + 1/2! = 2.5, stored as integer group 2 and fraction group
            ' 5000.
            Xn(0) = 1
            Xn(1) = 2
            Xn(2) = 5000
            'Eの初期値セット
            keta_xn = 2

            ' x1 is the factorial order of the next term.
            x1 = 3
            my2(0) = 1
            my2(1) = 1
            y = 1
            my3(0) = 1
            keta_y = 1
            x_keta = 0
            Do
                ' Builds 1/x1! by dividing 1 by x1, x1-1, ..., 2. For x1=4 this gives 1/24.
                For x = x1 To 2 Step -1

                    my3(1) = x
                    Call FastDevide(my2, my3, my1, y, keta_y, keta_x, xX)
                    Call Val_copy(my1, my2, keta_x, y)

                Next x

                Call Kasan(Xn, my2, Xn, keta_xn, y, keta_xn)
                Call Syusoku_kakunin(my2, x_keta, y, sy_keta)
                If sy_keta > xX Then
                    Exit Do
                End If

                x1 = x1 + 1
                ' The term is reset to 1 because each factorial is rebuilt from scratch.
                my2(0) = 1
                my2(1) = 1
                y = 1

            Loop

            keta_xn = Yu_keta

            'eの計算結果をファイルに書込む
            fl_name = "Sizentaisu.dat"

            ' The value is saved with Yu_keta groups, so a later call asking for no more groups
            ' reads it instead of recomputing.
            Call Kakikomi2(Xn, keta_xn, fl_name)


        End If

        '桁数に余裕を持たせてあるので、最後に調整
        keta_xn = Yu_keta

    End Sub


    '組み合わせ計算
    'C(Xn,Numb)

    'Xn:Ｃのいずれか大きいほう
    'Numb  :Ｃのいずれか小さいほう
    'Xc    :答
    'keta_xn   :Ｃのいずれか大きいほうの桁数
    'keta_nb   :Ｃのいずれか小さいほうの桁数
    'keta_xc   :答えの桁数
    Public Sub Combination(ByVal Xn, ByVal Numb, ByRef Xc, ByVal keta_xn, ByVal keta_nb, ByRef keta_xc, ByVal Yu_keta)

        Dim x As Integer
        Dim c As Integer
        Dim y1 As Integer
        Dim nn As Long
        Dim nb As Long
        Dim pc_b As String
        Dim y() As Long
        'メモリ領域の確保
        ReDim y(6000)
        ' Rebuilds n as a Long from one or two base-10000 groups. For example, groups 1 and 2345
        ' give 12345.
        nn = Xn(1)
        If Xn(0) = 2 Then
            nn = Xn(1) * 10000 + Xn(2)
        End If
        nb = Numb(1)
        If Numb(0) = 2 Then
            nb = Numb(1) * 10000 + Numb(2)
        End If
        pc_b = ""
        Call Seisu_hantei(Xn, keta_xn, pc_b)
        If pc_b = "NG" Then
            Call Error_dame(4)
            Exit Sub
        End If
        Call Seisu_hantei(Numb, keta_nb, pc_b)
        If pc_b = "NG" Then
            Call Error_dame(4)
            Exit Sub
        End If
        ' Rejects r without an integer group, or r greater than n.
        If Numb(0) <= 0 Or nb > nn Then
            Call Error_dame(5)
            Exit Sub
        End If
        ' Xc now holds n!/(n-r)!.
        Call Kaijou_keisan(Xn, Numb, Xc, keta_xn, keta_nb, keta_xc, Yu_keta)
        y1 = 1
        y(0) = 1
        ' Dividing by r, r-1, ..., 2 gives n!/(r!(n-r)!). For C(5,2) this is 20/2 = 10. Xn serves
        ' as the quotient buffer and is copied into Xc after each step.
        For x = nb To 2 Step -1
            y(1) = x
            Call FastDevide(Xc, y, Xn, keta_xc, y1, keta_xn, Yu_keta)
            For c = 0 To keta_xn
                Xc(c) = Xn(c)
            Next
            If keta_xn < keta_xc Then
                For c = keta_xc + 1 To keta_xn
                    Xc(c) = Nothing
                Next
            End If
            keta_xc = keta_xn
        Next
    End Sub

    '階乗計算
    'Numb(n)！÷(Numb(n)-Numb(b)）！を計算する
    'Xn:n!にあたるベクトル
    'Xc    :答
    'keta_xn   :n!の桁数
    'keta_xc   :答えの桁数

    Public Sub Kaijou_keisan(ByVal Xn, ByVal Numb, ByRef Xc, ByVal keta_xn, ByVal keta_nb, ByRef keta_xc, ByVal Yu_keta)

        Dim x As Integer
        Dim y As Integer
        Dim c As Integer
        Dim nn As Long
        Dim nb As Long
        Dim nd As Long
        Dim pc_b As String
        Dim ny() As Long
        Dim nXm() As Long

        'メモリ領域の確保
        ReDim ny(6000)
        ReDim nXm(6000)

        nn = Xn(1)
        If Xn(0) = 2 Then
            nn = Xn(1) * 10000 + Xn(2)
        End If
        nb = Numb(1)
        If Numb(0) = 2 Then
            nb = Numb(1) * 10000 + Numb(2)
        End If
        ' nd is the last factor, n-r+1. For n=5 and r=2, nd is 4.
        nd = nn - nb + 1
        pc_b = ""
        Call Seisu_hantei(Xn, keta_xn, pc_b)
        If pc_b = "NG" Then
            Call Error_dame(4)
            Exit Sub
        End If
        Call Seisu_hantei(Numb, keta_nb, pc_b)
        If pc_b = "NG" Then
            Call Error_dame(4)
            Exit Sub
        End If
        If nd <= 0 Or nb > nn Then
            Call Error_dame(5)
            Exit Sub
        End If
        y = 1
        c = 1
        ny(0) = 1
        nXm(0) = 1
        ' The product starts as n in one group and is multiplied by n-1 down to nd, so 5 then 5*4
        ' = 20. When r=1 the loop is empty and the result is n.
        Xc(1) = nn
        keta_xc = 1
        Xc(0) = 1
        'かけ算
        For x = nn - 1 To nd Step -1
            ny(1) = x
            Call Jyouzan(Xc, ny, nXm, keta_xc, y, c)
            Call Val_copy(nXm, Xc, c, keta_xc)
        Next
    End Sub

    Public Sub Seisu_hantei(ByVal Xa, ByVal keta_xa, ByRef pc_b)
        '数字の桁数チェック、正の数字であるか
        pc_b = "OK"
        ' The result is OK only for a value with no fraction groups, one or two groups in all, and
        ' at least one integer group, which is what the callers fold into a Long.
        If Xa(0) < keta_xa Then
            pc_b = "NG"
            Exit Sub
        End If
        If keta_xa > 2 Or keta_xa = 0 Then
            pc_b = "NG"
            Exit Sub
        End If
        If Xa(0) < 1 Then
            pc_b = "NG"
            Exit Sub
        End If
    End Sub


    '先頭の数字が0でないか確認
    'Hn     ：有無を確認したい数値
    'ofset  :最初の桁を指定
    'keta   :末尾の桁を指定
    'sy_keta:戻り値　先頭の有効桁
    Public Sub Syusoku_kakunin(ByVal Hn, ByVal ofset, ByVal keta, ByRef sy_keta)
        Dim i As Integer

        ' sy_keta counts groups from ofset up to the first group that breaks a run of 0 or 9999
        ' groups. If no case matches, it stays at ofset and the callers keep summing.
        sy_keta = ofset
        ' One integer group: trailing zero groups are counted from group 2. For [1,1,0,0,5] the
        ' count stops at i=4, giving ofset+2.
        If Hn(0) = 1 And Hn(2) = 0 Then
            i = 3
            Do While Hn(i) = 0 And i < keta
                i = i + 1
            Loop
            sy_keta = sy_keta + i - 2

            Exit Sub
        End If
        If Hn(0) = 1 And Hn(2) = 9999 Then
            i = 3
            Do While Hn(i) = 9999
                i = i + 1
            Loop
            sy_keta = sy_keta + i - 2

            Exit Sub
        End If
        ' Negative integer-group count: |Hn(0)| implied leading zero groups are added to the zero
        ' groups found from group 1. For Hn(0)=-2 and Hn(1)=7 the result is ofset+2.
        If Hn(0) < 0 Then
            sy_keta = sy_keta + Math.Abs(Hn(0))
            i = 1
            Do While Hn(i) = 0 And i < keta
                i = i + 1
            Loop
            sy_keta = sy_keta + i - 1
            Exit Sub
        End If
        If Hn(0) = 0 And Hn(1) = 1 Then
            i = 2
            Do While Hn(i) = 0
                i = i + 1
            Loop
            sy_keta = sy_keta + i - 2
            Exit Sub
        End If
        ' This run of 9999 groups adds i-1, one more than the run of zeros after a leading 1.
        If Hn(0) = 0 And Hn(1) = 9999 Then
            i = 2
            Do While Hn(i) = 9999
                i = i + 1
            Loop
            sy_keta = sy_keta + i - 1
        End If

    End Sub

End Module
