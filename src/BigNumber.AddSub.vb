' Adds and subtracts big numbers held as Long arrays, with element 0 holding a count that grows by
' one when a limb is prepended and elements from 1 holding base-10000 limbs, most significant
' first. Kasan and Gensan copy their inputs into local buffers and call Keta_keisan to align them
' and set the module-level totalketa. They then work limb by limb from the right, with carry or
' borrow. Gensan uses Ookiihou and Irekae so it always subtracts the smaller magnitude from the
' larger.
Option Strict Off
Option Explicit On
Partial Module BigNumber

    ''' <summary>
    ''' Puts the magnitude of ta minus tb into c and sets pm_c to "+", "-" or "0"; tta and ttb are
    ''' the inputs' last indices.
    ''' </summary>
    Public Sub Gensan(ByVal ta, ByVal tb, ByRef c, ByVal tta, ByVal ttb, ByRef ktc, ByRef pm_c)
        Dim pa(6000) As Long, pb(6000) As Long
        Dim pta, ptb, i, c1 As Integer
        Dim w As Long
        Dim daiteika As Byte
        Dim kta, ktb, pka, pkb, pm_pa, pm_pb, keta_pa, keta_pb, psan As Integer

        kta = tta
        ktb = ttb

        For i = 0 To tta
            pa(i) = ta(i)
        Next i

        For i = 0 To ttb
            pb(i) = tb(i)
        Next i


        Keta_keisan(pa, pb, kta, ktb, pka, pkb, pm_pa, pm_pb, totalketa, keta_pa, keta_pb)

        ktc = totalketa

        If pa(0) > pb(0) Then
            c(0) = pa(0)
        Else
            c(0) = pb(0)
        End If


        daiteika = 0
        ' daiteika becomes 1 if pa is larger, 2 if pb is larger, 0 if they are equal.
        Ookiihou(pa, pb, totalketa, daiteika)


        Select Case daiteika
            Case 0
                c(0) = 0
                c(1) = 0
                ktc = 1

                For i = 2 To totalketa

                    c(i) = Nothing

                Next i

            Case Else
                If daiteika = 2 Then
                    ' Irekae receives kta and ktb ByVal, so its own swap of them is lost; the
                    ' counts and offsets are swapped here to stay with the moved limbs.
                    Irekae(pa, pb, kta, ktb, totalketa)
                    w = pka
                    pka = pkb
                    pkb = w

                    w = pm_pa
                    pm_pa = pm_pb
                    pm_pb = w

                    w = keta_pa
                    keta_pa = keta_pb
                    keta_pb = w

                    i = kta
                    kta = ktb
                    ktb = i
                End If

                If pm_pa <> 0 Then
                    For i = kta + 1 To kta + pm_pa
                        pa(i) = 0
                    Next i
                End If

                For i = 1 To totalketa
                    ' Both operands and c are walked from the rightmost limb leftward; once ptb
                    ' drops below 1, pa's remaining limbs are copied unchanged.
                    pta = kta + pm_pa - i + 1
                    ptb = ktb + pm_pb - i + 1
                    psan = totalketa - i + 1

                    If ptb > ktb Then
                        pb(ptb) = 0
                    End If

                    If ptb < 1 Then
                        c(psan) = pa(pta)

                    Else

                        If pa(pta) = pb(ptb) Then
                            'pa-pb=0
                            c(psan) = 0
                        End If
                        If pa(pta) > pb(ptb) Then
                            c(psan) = pa(pta) - pb(ptb)
                        End If

                        If pa(pta) < pb(ptb) Then
                            ' To borrow, this limb gains 10000 and the nearest nonzero limb to its
                            ' left loses 1, with zeros in between becoming 9999. Setting c1 to 1
                            ' ends the scan. Example: limbs 1, 0, 5 minus 7 give 9998, 9999 and 0.
                            pa(pta) = pa(pta) + 10000

                            For c1 = pta - 1 To 1 Step -1
                                If pa(c1) > 0 Then
                                    pa(c1) = pa(c1) - 1
                                    c1 = 1
                                Else
                                    pa(c1) = 9999
                                End If
                            Next c1
                            c(psan) = pa(pta) - pb(ptb)
                        End If
                    End If

                Next i
        End Select
        If daiteika = 1 Then
            pm_c = "+"
        End If
        If daiteika = 2 Then
            pm_c = "-"
        End If
        If daiteika = 0 Then
            pm_c = "0"
        End If
    End Sub
    Public Sub Kasan(ByVal ta, ByVal tb, ByRef c, ByVal tta, ByVal ttb, ByRef ktc)
        'c=ta+tb
        Dim pa(6000) As Long, pb(6000) As Long
        Dim i, pta, ptb As Integer
        Dim kta, ktb, pka, pkb, keta_pa, keta_pb, pm_pa, pm_pb As Integer

        kta = tta
        ktb = ttb

        For i = 0 To tta
            pa(i) = ta(i)
        Next i

        For i = 0 To ttb
            pb(i) = tb(i)
        Next i

        Keta_keisan(pa, pb, kta, ktb, pka, pkb, keta_pa, keta_pb, totalketa, pm_pa, pm_pb)

        ktc = totalketa

        If pa(0) > pb(0) Then
            c(0) = pa(0)
        Else
            c(0) = pb(0)
        End If


        For i = 1 To totalketa

            ' Offsets from Keta_keisan line up matching limbs at index i; a pointer below 1 means
            ' only the other operand contributes.
            pta = i - pm_pa
            ptb = i - pm_pb

            If pta > kta Then
                pa(pta) = 0
            End If

            If ptb > ktb Then
                pb(ptb) = 0
            End If

            If pta > 0 And ptb > 0 Then
                c(i) = pa(pta) + pb(ptb)
            Else
                If pta < 1 Then
                    c(i) = pb(ptb)
                Else
                    If ptb < 1 Then c(i) = pa(pta)
                End If
            End If

        Next i

        ' Two limbs of at most 9999 plus a carry of 1 total at most 19999, so one subtraction
        ' normalizes each limb.
        For i = totalketa To 2 Step -1
            If c(i) > 9999 Then
                c(i) = c(i) - 10000
                c(i - 1) = c(i - 1) + 1
            End If
        Next i


        ' A carry out of the first limb prepends a limb, so 9999 + 1 becomes limbs 1, 0.
        If c(1) > 9999 Then
            c(1) = c(1) - 10000
            ktc = ktc + 1
            c(0) = c(0) + 1

            For i = totalketa To 1 Step -1
                c(i + 1) = c(i)
            Next i

            c(1) = 1

        End If
    End Sub
    ''' <summary>
    ''' Compares element 0, then the decimal width of the first limb, then each limb; first limbs
    ''' 123 and 45 give dai = 1.
    ''' </summary>
    Public Sub Ookiihou(ByVal a, ByVal b, ByVal totalketa, ByRef dai)
        Dim i, tasu, deta As Integer

        If a(0) > b(0) Then
            dai = 1
            Exit Sub
        End If

        If a(0) < b(0) Then
            dai = 2
            Exit Sub
        End If


        tasu = Len(Trim(Str(a(1))))
        If tasu > Len(Trim(Str(b(1)))) Then
            dai = 1
            Exit Sub
        End If


        ' Str adds the same leading space to both non-negative values, so the untrimmed lengths
        ' order them the same way.
        deta = Len(Str(a(1)))
        If deta < Len(Str(b(1))) Then
            dai = 2
            Exit Sub
        End If


        For i = 1 To totalketa
            If a(i) > b(i) Then
                dai = 1
                Exit Sub
            End If
            If a(i) < b(i) Then
                dai = 2
                Exit Sub
            End If

        Next i

        dai = 0

    End Sub
    Public Sub Irekae(ByVal a, ByVal b, ByVal kta, ByVal ktb, ByVal totalketa)
        Dim i As Integer
        Dim w As Long

        For i = 0 To totalketa

            If i > kta Then
                a(i) = b(i)
                ' Past one array's count, the other's limb is moved across and the source is
                ' cleared.
                b(i) = Nothing
            ElseIf i > ktb Then

                b(i) = a(i)

                a(i) = Nothing

            ElseIf i <= kta And i <= ktb Then

                w = a(i)
                a(i) = b(i)
                b(i) = w
            End If
        Next i

        w = kta
        kta = ktb
        ktb = w

    End Sub

    Public Sub Ketaseiri(ByVal c, ByVal ktc)

        Dim i As Integer
        Dim w As Long

        i = ktc(0)
        Do While i >= 2
            ' Each 1000000 step moves 100 units into the next limb at once, before the finer 10000
            ' steps.
            Do While c(i) > 999999
                c(i) = c(i) - 1000000
                c(i - 1) = c(i - 1) + 100
            Loop
            Do While c(i) > 9999
                c(i) = c(i) - 10000
                c(i - 1) = c(i - 1) + 1
            Loop
            i = i - 1
        Loop

        If c(1) > 9999 Then
            ' The first limb is split once, shifting the others right; 12345 becomes limbs 1 and
            ' 2345.
            w = Int(c(1) / 10000)
            For i = ktc(0) To 2 Step -1
                c(i + 1) = c(i)
            Next i

            c(2) = c(1) - w * 10000
            c(1) = w
            ktc(0) = ktc(0) + 1
            c(0) = c(0) + 1

        End If
    End Sub

End Module
