' Moves numbers between the BigForm text boxes and base-10000 digit-group arrays, and saves or
' restores the operands on disk. Each operation first calls Sakippo, which clears the shared
' arrays and parses the operand boxes into Numa and Numb. It then runs its routine into Numc or a
' local array, and Kekka_hyouji writes the result to TextBox1. Element 0 of an array holds the
' integer group count, or a negative count of leading zero groups after the point, and the groups
' start at index 1. kaisi_shori reloads what Syuryo_shori stored, so both must keep the same field
' order.
Partial Module BigNumber

    Sub Kekka_hyouji(ByVal Numc, ByVal keta_nc, ByVal it, ByRef letter)
        Dim i, kane As Integer
        Dim Mojiretsu, Mojiretsu0 As String

        Dim b(1) As Integer
        b(0) = keta_nc
        ' HashiSeiri gets the count inside a one-element array so it can return an adjusted value;
        ' keta_nc is ByVal, so the change stays local to this display.
        HashiSeiri(Numc, b)
        keta_nc = b(0)


        Mojiretsu = ""
        ' Only groups after the first are padded, so Numc(0)=1, Numc(1)=12, Numc(2)=5, keta_nc=2
        ' gives "12" then ".0005", that is "12.0005".
        If Numc(0) > 0 Then
            For i = 1 To Numc(0)
                Mojiretsu0 = Trim(Str(Numc(i)))
                If i > 1 And Len(Mojiretsu0) < 4 Then
                    Mojiretsu0 = Right("0000" + Mojiretsu0, 4)
                End If
                Mojiretsu = Mojiretsu + Mojiretsu0
            Next
        End If
        If keta_nc > Math.Abs(Numc(0)) Then
            Mojiretsu = Mojiretsu + "."
        End If

        ' A zero or negative count means there is no integer part, so whatever was built above is
        ' replaced by "0.".
        If Numc(0) <= 0 Then
            Mojiretsu = "0."
        End If

        If Numc(0) >= 0 Then
            For i = Numc(0) + 1 To keta_nc
                Mojiretsu0 = Trim(Str(Numc(i)))
                If Len(Mojiretsu0) < 4 Then
                    Mojiretsu0 = Right("0000" + Mojiretsu0, 4)
                End If
                Mojiretsu = Mojiretsu + Mojiretsu0
            Next
        End If

        ' A negative count adds that many "0000" groups before the stored ones: Numc(0)=-1,
        ' Numc(1)=25, keta_nc=1 gives "0.0000"+"0025" = "0.00000025".
        If Numc(0) < 0 Then
            kane = Math.Abs(Numc(0))
            Mojiretsu = "0."
            For i = 1 To kane
                Mojiretsu = Mojiretsu + "0000"
            Next
            For i = 1 To keta_nc
                Mojiretsu0 = Trim(Str(Numc(i)))
                If Len(Mojiretsu0) < 4 Then
                    Mojiretsu0 = Right("00000" + Mojiretsu0, 4)
                End If
                Mojiretsu = Mojiretsu + Mojiretsu0
            Next
        End If


        ' The sign comes from the module-level pm_c, which Sakippo clears before each operation;
        ' any value other than "-" prints no sign.
        If pm_c <> "-" Then pm_c = ""
        letter = pm_c + Mojiretsu
        BigForm.TextBox1.Text = letter

    End Sub

    Sub Init_c(ByVal c)
        Dim i As Integer
        ' Clears indices 0 through the module-level Num_keta, so Num_keta must be set before this
        ' runs.
        For i = 0 To Num_keta
            c(i) = Nothing
        Next
    End Sub


    Sub Val_copy(ByVal a, ByRef b, ByVal kt_a, ByRef kt_b)
        Dim i As Integer
        For i = 0 To kt_a
            b(i) = a(i)
        Next
        kt_b = kt_a
    End Sub

    Sub Val_copy2(ByVal a, ByRef b, ByVal kt_a, ByVal keta)
        Dim i As Integer
        For i = 0 To kt_a
            b(i) = a(i)
        Next
        ' When the copy is shorter than b's previous length keta(0), the tail is zeroed so no
        ' stale groups remain. The new length is passed back through the one-element keta array.
        If kt_a < keta(0) Then
            For i = kt_a + 1 To keta(0)
                b(i) = Nothing
            Next
        End If
        keta(0) = kt_a

    End Sub
    Sub Syuryo_shori()
        Dim i, fn As Integer
        Dim fname As String
        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)

        fn = FreeFile()
        fname = FL_DR + "maenokori.dat"
        FileOpen(fn, fname, OpenMode.Output)
        ' The file holds Numa(0..keta_na), then Numb(0..keta_nb), then keta_na, keta_nb and
        ' Yu_keta. kaisi_shori decodes it from the end, so those three fields must stay last.
        For i = 0 To keta_na
            Write(fn, Numa(i))
        Next
        For i = 0 To keta_nb
            Write(fn, Numb(i))
        Next
        Write(fn, keta_na, keta_nb, Yu_keta)
        FileClose(fn)
    End Sub
    Sub kaisi_shori()
        Const nrf = 4
        Dim i, fn, ken As Integer
        Dim fname, Mojiretsu, somemoji As String
        Dim userF(10) As String
        Dim APP As String

        ' Files go to the user's documents folder unless BGNuser.inf in the application data
        ' folder supplies another folder (first field) and KAKUDO (second field).
        FL_DR = Environment.GetFolderPath(Environment.SpecialFolder.Personal) + "\"
        APP = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
        fn = FreeFile()
        fname = APP + "\BGNuser.inf"
        somemoji = ""
        somemoji = Dir(fname)
        If somemoji <> "" Then
            FileOpen(fn, fname, OpenMode.Input)
            ken = 0
            Mojiretsu = ""
            While Not EOF(fn)
                Input(fn, userF(ken))
                ken = ken + 1
            End While
            FileClose(fn)
            FL_DR = userF(0) + "\"
            KAKUDO = userF(1)
        End If


        fn = FreeFile()
        fname = FL_DR + "maenokori.dat"
        somemoji = ""
        somemoji = Dir(fname)
        If somemoji <> "" Then
            FileOpen(fn, fname, OpenMode.Input)
            ken = 0
            Mojiretsu = ""
            ' Every value is read into Numa as a buffer. Numa's own groups come first in the file,
            ' so they are already in place.
            While Not EOF(fn)
                Input(fn, Numa(ken))
                ken = ken + 1
            End While
            FileClose(fn)
            ' With N values read, Yu_keta is at N-1, keta_nb at N-2, keta_na at N-3 and Numb's
            ' last group at N-4.
            ken = ken - 1
            Yu_keta = Numa(ken)
            ken = ken - 1
            keta_nb = Numa(ken)
            keta_na = Numa(ken - 1)
            ken = ken - 2
            ' Copies the keta_nb+1 values ending at ken into Numb: i=ken goes to Numb(keta_nb) and
            ' i=ken-keta_nb goes to Numb(0).
            For i = ken To ken - keta_nb Step -1
                Numb(i - ken + keta_nb) = Numa(i)
            Next
            Kekka_hyouji(Numa, keta_na, 1, Mojiretsu)
            BigForm.TextBox2.Text = Mojiretsu
            Kekka_hyouji(Numb, keta_nb, 1, Mojiretsu)
            BigForm.TextBox3.Text = Mojiretsu
            ' Precision is stored in groups but shown in decimal digits, four per group.
            BigForm.TextBox4.Text = Yu_keta * nrf
            BigForm.TextBox1.Text = ""
        End If
    End Sub

    Sub Sakippo(ByRef Numa, ByRef Numb, ByRef keta_na, ByRef keta_nb, ByRef Yu_keta)
        Const nrf = 4
        Dim Mojiretsu As String
        ' Init_c therefore clears indices 0 to 5010, and the precision cap below is 5010 groups,
        ' whatever value the caller set before.
        Num_keta = 5010
        Init_c(Numc)
        Init_c(Numb)
        Init_c(Numa)
        pm_c = ""

        Mojiretsu = BigForm.TextBox3.Text
        Goketa_henkan(Mojiretsu, Numb, keta_nb)
        Mojiretsu = BigForm.TextBox2.Text
        Goketa_henkan(Mojiretsu, Numa, keta_na)

        ' Converts the requested digits to groups with truncation: "100" gives 25, and "3" gives
        ' 0, which is raised to 1.
        Yu_keta = Int(Val(BigForm.TextBox4.Text) / nrf)
        If Yu_keta = 0 Then Yu_keta = 1
        If Yu_keta > Num_keta Then Yu_keta = Num_keta
    End Sub
    Sub Tashizan()
        Num_keta = 2505
        Dim Mojiretsu As String = ""
        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)
        Kasan(Numa, Numb, Numc, keta_na, keta_nb, keta_nc)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)
    End Sub

    Sub Hikizan()
        Num_keta = 2505
        Dim Mojiretsu As String = ""
        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)
        Gensan(Numa, Numb, Numc, keta_na, keta_nb, keta_nc, pm_c)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)
    End Sub

    Sub Kakezan()
        Num_keta = 2505
        Dim Mojiretsu As String = ""
        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)
        Sokutei(1)
        Jyouzan(Numa, Numb, Numc, keta_na, keta_nb, keta_nc)
        ' The displayed length is set to the requested precision in groups, replacing whatever
        ' keta_nc held after Jyouzan.
        keta_nc = Yu_keta
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)
    End Sub


    Sub Waruzan()
        Num_keta = 2500
        Dim Mojiretsu As String = ""
        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)
        Sokutei(1)
        Warizan_B(Numa, Numb, Numc, keta_na, keta_nb, keta_nc, Yu_keta)
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)
    End Sub

    Sub Heihokon()
        Num_keta = 5005
        Dim Mojiretsu As String = ""
        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)
        Sokutei(1)
        Root(Numa, Numc, keta_na, keta_nc, Yu_keta)
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)
    End Sub
    ''' <summary>
    ''' Writes groups 0..keta and then keta itself; Yobikomi reads every value and takes the last
    ''' one as the length.
    ''' </summary>
    Sub Kakikomi(ByVal Xa, ByVal keta, ByVal File_name)
        Dim i As Integer
        Dim fn As Integer

        File_name = FL_DR & File_name
        fn = FreeFile()
        FileOpen(fn, File_name, OpenMode.Output)
        For i = 0 To keta
            Write(fn, Xa(i))
        Next
        Write(fn, keta)
        FileClose(fn)
    End Sub
    ''' <summary>
    ''' Uses the same layout as Kakikomi, but each value, including the count at index 0, is written
    ''' as a four-digit padded string, for example 2 becomes "0002".
    ''' </summary>
    Sub Kakikomi2(ByVal Xa, ByVal keta, ByVal File_name)
        Dim i As Integer
        Dim fn As Integer

        Dim moji As String
        File_name = FL_DR & File_name
        fn = FreeFile()
        FileOpen(fn, File_name, OpenMode.Output)
        For i = 0 To keta
            moji = Trim(Str(Xa(i)))
            If Len(moji) < 4 Then
                moji = Right("00000" + moji, 4)
            End If

            Write(fn, moji)
        Next
        Write(fn, keta)
        FileClose(fn)
    End Sub
    Sub Yobikomi(ByRef Xa, ByRef keta, ByVal File_name)
        Dim i As Integer
        Dim fn As Integer

        File_name = FL_DR & File_name
        fn = FreeFile()
        FileOpen(fn, File_name, OpenMode.Input)
        i = 0
        While Not EOF(fn)
            Input(fn, Xa(i))
            i = i + 1
        End While
        FileClose(fn)
        i = i - 1
        keta = Xa(i)
    End Sub

    Sub Pai_pai()
        Dim Yu_keta_pai As Integer
        ' The result goes into this local Long array instead of Numc, and its group count comes
        ' back through Yu_keta_pai.
        Dim Kouho(6000) As Long

        Dim moji As String
        Num_keta = 5005
        moji = ""
        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)
        Sokutei(1)
        John_Machin(Kouho, Yu_keta_pai, Yu_keta)
        Sokutei(2)
        Kekka_hyouji(Kouho, Yu_keta_pai, 1, moji)
    End Sub

    Sub Kaijo()
        Dim Mojiretsu As String
        Num_keta = 2505
        Mojiretsu = ""
        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)
        ' Precision becomes Num_keta, which Sakippo has just set to 5010, instead of the value
        ' from TextBox4.
        Yu_keta = Num_keta
        Sokutei(1)
        ' Numa is passed as both operands, with keta_na as both lengths.
        Kaijou_keisan(Numa, Numa, Numc, keta_na, keta_na, keta_nc, Yu_keta)
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)
    End Sub

End Module
