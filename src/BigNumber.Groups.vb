' Keeps decimal big numbers as base-10000 groups in arrays whose element 0 holds the count of
' integer groups. Byte_henkan turns a decimal string into one digit per element, with the point
' position in element 0. Goketa_henkan packs that result into four-digit groups, reading it
' through the shared Ca and keta_a. Keta_keisan pads two numbers so their decimal points line up,
' Ketaseiri2 carries group overflows leftward, and HashiSeiri strips zero groups from both ends.
Partial Module BigNumber

#Region "Shugo"
    ''' <summary>
    ''' Runs from the last group down to group 2, so group 1 takes every carry and is not itself
    ''' normalised; 1,000,000 equals 100 of the next group up. Example: 1234567 becomes 4567 and
    ''' adds 123 to the group before it.
    ''' </summary>
    Public Sub Ketaseiri2(ByVal c, ByVal ktc) '桁の整理:この一つ手前は必ず0
        Dim i, k As Integer
        k = ktc(0)

        For i = k To 2 Step -1
            Do While c(i) > 999999
                '10^6でのあふれなら
                c(i) = c(i) - 1000000
                c(i - 1) = c(i - 1) + 100
            Loop

            Do While c(i) > 9999
                '10^4でのあふれなら
                c(i) = c(i) - 10000
                c(i - 1) = c(i - 1) + 1
            Loop
        Next i

    End Sub

    Public Sub HashiSeiri(ByVal c, ByVal ktc) '４桁の桁をつめる
        Dim i, j As Integer
        ' Trailing zero groups are dropped only while the number has groups past its integer part,
        ' and never below index 1.
        If ktc(0) > c(0) Then
            j = ktc(0)
            Do While c(j) = 0 And j > 1
                c(j) = Nothing
                ktc(0) = ktc(0) - 1
                j = j - 1 'jをbreak変数に
            Loop
        End If
        j = 1
        ' Each pass shifts every group one place left and lowers both counts, so c(0) can go below
        ' zero. Example: c(0)=1, ktc(0)=2, c(1..2)=0,5 becomes c(0)=0, ktc(0)=1, c(1)=5.
        Do While c(j) = 0 And j < ktc(0)
            For i = j To ktc(0) - 1
                c(i) = c(i + 1)
            Next i
            c(i) = Nothing

            c(0) = c(0) - 1
            ktc(0) = ktc(0) - 1

            If c(1) = Nothing Then
                c(1) = 0
            End If
        Loop
        If ktc(0) = 1 And c(1) = 0 Then
            c(0) = 1
        End If

    End Sub

    Public Sub Keta_keisan(ByVal a, ByVal b, ByVal kta, ByVal ktb, ByRef Sketaa, ByRef Sketab, ByRef ofseta, ByRef ofsetb, ByRef totalketa, ByRef maea, ByRef maeb)
        Dim i As Integer

        ' The difference between length and integer count gives each number's fractional group
        ' count, and the shorter fraction gets offset groups. Example: a(0)=2, kta=3 and b(0)=1,
        ' ktb=4 give ofseta=2, totalketa=5 and maeb=1.
        Sketaa = kta - a(0)
        Sketab = ktb - b(0)

        maea = 0
        maeb = 0
        ofseta = 0
        ofsetb = 0
        If Sketaa >= Sketab Then
            ofseta = 0 :             ofsetb = Sketaa - Sketab
        Else
            ofseta = Sketab - Sketaa :             ofsetb = 0
        End If

        If kta + ofseta > ktb + ofsetb Then
            totalketa = kta + ofseta
            maeb = totalketa - (ktb + ofsetb)
            maea = 0
        Else
            totalketa = ktb + ofsetb
            maea = totalketa - (kta + ofseta)
            maeb = 0
        End If

        ' Clears the slots the offset adds past the old length.
        If ofseta Then
            For i = kta + 1 To totalketa
                a(i) = Nothing
            Next
        Else
            If ofsetb Then
                For i = ktb + 1 To totalketa
                    b(i) = Nothing
                Next
            End If
        End If
    End Sub

    Public Sub Byte_henkan(ByVal moji, ByRef Ca, ByRef keta_a) '文字列
        Dim moji2, moji1 As String
        Dim i, j As Integer, k2 As Integer
        Dim ten, term, keta, iten As Integer

        Init_c(Ca)
        moji2 = Trim(moji) '数字でないｽﾍﾟｰｽを除き、メッセージを含む文字列ならあらかじめ取り出しておく

        Ca(0) = 0

        ten = 0
        j = Len(moji2)

        term = 1
        iten = 1
        'まず０を除く
        Do While term
            moji1 = Mid(moji2, iten, 1)
            If moji1 <> "0" Then term = 0
            iten = iten + 1
        Loop
        iten = iten - 1

        keta = 0
        k2 = 1

        For i = iten To j
            moji1 = Mid(moji2, i, 1)

            If (moji1 >= "0" And moji1 <= "9") Or moji1 = "." Then
                If moji1 = "0" Then
                    Ca(k2) = 0
                    k2 = k2 + 1
                    keta = keta + 1
                Else
                    keta = keta + 1
                    ' keta has already counted the point, so keta-1 is the number of integer
                    ' digits; a point seen before any stored digit gives zero.
                    If moji1 = "." Then
                        If k2 = 1 Then
                            Ca(0) = 0
                            ten = 1
                            keta = keta - 1
                        Else
                            Ca(0) = keta - 1
                            ten = 1
                        End If
                    Else
                        Ca(k2) = Val(moji1)
                        k2 = k2 + 1
                    End If
                End If
            Else
                Ca(0) = 0
                keta = 0
                i = j
                ' Setting i to j ends the loop once the bad character is reported.
                Error_dame(1)
            End If
        Next i
        If ten = 0 Then Ca(0) = keta

        keta_a = k2 - 1

        k2 = 1
        ' Zeros left after a leading point are removed, and each one lowers Ca(0). Example:
        ' "0.005" leaves Ca(0)=-2, Ca(1)=5 and keta_a=1.
        Do While Ca(k2) = 0 And k2 <= keta_a
            Ca(0) = Ca(0) - 1
            k2 = k2 + 1
        Loop

        If k2 > 1 Then
            For i = 1 To keta_a
                Ca(i) = Ca(i + k2 - 1)
            Next i
            keta_a = keta_a - k2 + 1
        End If
    End Sub

    Public Sub Goketa_henkan(ByVal moji, ByRef a, ByRef keta) '４桁変換の為に
        Dim i, j, k, soeta, wara, ketai, wararest, ketairest As Integer
        Dim mojimoji As String
        mojimoji = Trim(moji)


        ' Ca and keta_a are not local: Byte_henkan fills them, and the rest of this method reads
        ' them.
        Byte_henkan(mojimoji, Ca, keta_a)

        If keta_a = 0 Then Exit Sub

        j = Ca(0)
        k = Math.Abs(j)
        ' a(0) is the integer digit count rounded up to whole groups, or minus the number of whole
        ' zero groups after the point. Example: "12345.6" gives Ca(0)=5, so a(0)=2.
        If j > 0 Then
            a(0) = Int(j / 4)
            If Int(j / 4) * 4 <> j Then
                a(0) += 1
            End If
        Else
            If j = 0 Then a(0) = 0
            j = Int(Math.Abs(k) / 4)
            a(0) = j * -1
        End If

        wararest = 0 :             ketairest = 0 :             keta = 0

        If Ca(0) > 0 Then
            wararest = Ca(0)
            If keta_a > Ca(0) Then ketairest = keta_a - Ca(0)
        Else
            ' 小数点の後の 0 が最初の組に押し込む桁も数える
            ketairest = keta_a + (Math.Abs(Ca(0)) Mod 4)
        End If

        k = wararest
        wara = Int(k / 4)
        If Int(k / 4) * 4 <> k Then
            wara = wara + 1
        End If
        k = ketairest
        ketai = Int(k / 4)
        If Int(k / 4) * 4 <> k Then
            ketai = ketai + 1
        End If

        keta = keta + wara + ketai

        ' soeta is the digit count of the first group: either the leftover integer digits, or what
        ' remains of the first fractional group after its leading zeros. For "12345.6" it is 1,
        ' giving a(1)=1 and a(2)=2345.
        If Ca(0) > 0 Then
            soeta = wararest Mod 4
            If soeta = 0 Then soeta = 4
        Else
            If Ca(0) = 0 Then soeta = 4
            soeta = 4 - (Math.Abs(Ca(0)) Mod 4)
        End If

        moji = ""
        For i = 1 To soeta
            moji = moji & Trim(Str(Ca(i)))
        Next i
        a(1) = Val(moji)

        moji = ""
        k = 2
        For i = soeta + 1 To keta_a Step 4
            For j = i To i + 3
                moji = moji & Trim(Str(Ca(j)))
            Next j
            ' When this holds, zeros are added on the right so a short last group keeps its place
            ' value.
            If i = keta AndAlso ketairest Mod 4 Then
                moji = Left(moji & "0000", 4)
            End If

            a(k) = Val(moji)
            moji = ""
            k = k + 1
        Next i
    End Sub
#End Region

End Module
