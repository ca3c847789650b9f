''' <summary>
''' Runs one big-number calculation per public job and reports it. Each job sets the digit count to
''' 2505, calls Sakippo to prepare Numa, Numb and their digit counts, and runs one calculation
''' routine between Sokutei(1) and Sokutei(2) to time it. It then passes Numc and its digit count to
''' Kekka_hyouji. The digit counts, sign text and timing marks live in module fields that all jobs
''' share, and Error_dame turns an error code into a message box.
''' </summary>
Module BigNumber
    Public Num_keta As Integer '計算する数の桁数
    Public keta_na As Integer '第一変数の桁数の複製
    Public keta_nb As Integer '第二変数の桁数の複製
    Public keta_nc As Integer '答えの桁数
    Public pm_c As String '答えの符号の表示用
    Public Yu_keta As Integer '有効桁数
#Region "時間制御"
    ''' <summary>
    ''' The winmm call returns the system time in milliseconds, so the difference of two readings
    ''' gives elapsed milliseconds.
    ''' </summary>
    Private Declare Function timeGetTime Lib "winmm.dll" () As Integer '時間測定関数

    Private d As Long '経過時間
    Private f As Long '経過時間
#End Region

    Public Sub Junnretsu()

        Num_keta = 2505 '第一、二変数の桁数の代入
        Dim Mojiretsu As String = "" '第三変数の結果を一時的に保存

        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)

        ' Yu_keta is set to Num_keta after Sakippo has run, and only here and in Comb, so these
        ' two jobs work with 2505 significant digits whatever Sakippo left in it.
        Yu_keta = Num_keta
        Sokutei(1)
        Kaijou_keisan(Numa, Numb, Numc, keta_na, keta_nb, keta_nc, Yu_keta)
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)

    End Sub
    Public Sub Comb()

        Num_keta = 2505 '第一、二変数の桁数の代入
        Dim Mojiretsu As String = "" '第三変数の結果を一時的に保存

        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)

        Yu_keta = Num_keta
        Sokutei(1)
        Combination(Numa, Numb, Numc, keta_na, keta_nb, keta_nc, Yu_keta)
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)

    End Sub
    Public Sub Taisu()

        Num_keta = 2505 '第一、二変数の桁数の代入
        Dim Mojiretsu As String = "" '第三変数の結果を一時的に保存

        ' These locals hide the module field keta_nc and the Numc used by the other jobs, so this
        ' job's result stays inside it; Numc(6000) has 6001 elements, indexes 0 to 6000.
        Dim keta_nc As Integer
        Dim Numc(6000) As Long

        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)

        Sokutei(1)
        e_x(Numa, Numc, keta_na, keta_nc, Yu_keta)
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)
    End Sub
    Public Sub Logarizum()

        Num_keta = 2505 '第一、二変数の桁数の代入
        Dim Mojiretsu As String = "" '第三変数の結果を一時的に保存

        Dim keta_nc As Integer
        Dim Numc(6000) As Long

        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)

        Sokutei(1)
        Log_cal(Numa, Numc, keta_na, keta_nc, Yu_keta, pm_c)
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)
    End Sub
    Public Sub sin_L()

        Num_keta = 2505 '第一、二変数の桁数の代入
        Dim Mojiretsu As String = "" '第三変数の結果を一時的に保存

        Dim keta_nc As Integer
        Dim Numc(6000) As Long

        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)

        Sokutei(1)
        Sin_cal(Numa, Numc, keta_na, keta_nc, Yu_keta, "S")
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)
    End Sub
    Public Sub cos_L()

        Num_keta = 2505 '第一、二変数の桁数の代入
        Dim Mojiretsu As String = "" '第三変数の結果を一時的に保存

        Dim keta_nc As Integer
        Dim Numc(6000) As Long

        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)

        Sokutei(1)
        ' Same routine as sin_L; the flag "C" instead of "S" is the only difference between the
        ' two jobs.
        Sin_cal(Numa, Numc, keta_na, keta_nc, Yu_keta, "C")
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)
    End Sub
    Public Sub tan_L()

        Num_keta = 2505 '第一、二変数の桁数の代入
        Dim Mojiretsu As String = "" '第三変数の結果を一時的に保存

        Dim keta_nc As Integer
        Dim Numc(6000) As Long

        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)

        Sokutei(1)
        Tan_cal(Numa, Numc, keta_na, keta_nc, Yu_keta)
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)
    End Sub
    Public Sub arctan_L()

        Num_keta = 2505 '第一、二変数の桁数の代入
        Dim Mojiretsu As String = "" '第三変数の結果を一時的に保存

        Dim keta_nc As Integer
        Dim Numc(6000) As Long

        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)

        Sokutei(1)
        arctan_cal(Numa, Numc, keta_na, keta_nc, Yu_keta)
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)
    End Sub
    Public Sub Ruijo()

        Num_keta = 2505 '第一、二変数の桁数の代入
        Dim Mojiretsu As String = "" '第三変数の結果を一時的に保存

        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)

        Sokutei(1)
        Ruijo_cal(Numa, Numb, Numc, keta_na, keta_nb, keta_nc, Yu_keta, pm_c)
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)

    End Sub
    Public Sub J_taisu()

        Num_keta = 2505 '第一、二変数の桁数の代入
        Dim Mojiretsu As String = "" '第三変数の結果を一時的に保存

        Sakippo(Numa, Numb, keta_na, keta_nb, Yu_keta)

        Sokutei(1)
        Jouyou_taisu(Numa, Numb, Numc, keta_na, keta_nb, keta_nc, Yu_keta, pm_c)
        Sokutei(2)
        Kekka_hyouji(Numc, keta_nc, 1, Mojiretsu)

    End Sub

    ''' <summary>
    ''' TT = 1 records the start mark and TT = 2 the end mark; any other value changes neither, but
    ''' the label is still rewritten from the current pair.
    ''' </summary>
    Public Sub Sokutei(ByVal TT)
        If TT = 1 Then
            d = timeGetTime
        ElseIf TT = 2 Then
            f = timeGetTime
        End If

        ' Milliseconds become seconds, e.g. d = 5000 and f = 7350 give 2.35; after a start call
        ' alone, f still holds the previous end mark.
        Dim K As Single = (f - d) / 1000
        BigForm.Label6.Text = Str(K) & "秒"
    End Sub
    ''' <summary>
    ''' e is untyped, so each Case lists the code both as a number and as a string, e.g. 4 or "4"
    ''' both match; any unlisted code falls to the general input message.
    ''' </summary>
    Public Sub Error_dame(ByVal e)

        Select Case e
            Case 0, "0"
                MsgBox("0では割れません！")
                Return
            Case 1, "1"
                MsgBox("入力できる数は正の整数または小数だけです！")
                Return
            Case "4", 4
                MsgBox("入力できる数は99999999以下の正の整数だけです！")
                Return
            Case "11", 11
                MsgBox("先に円周率の計算を実行してください！")
                Return
            Case Else
                MsgBox("正しく入力してください！")
        End Select

    End Sub

End Module
