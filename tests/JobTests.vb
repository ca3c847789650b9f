' 一つのジョブに一つのテスト: BigForm のボタンを押して答えを真の値と比べる
Public Class JobTests
    Public Sub Addition()
        ' 123.45 + 876.55 = 1000, a sum that carries through every digit.
        Near(Press(Form.Button1, "123.45", "876.55"), "1000")
    End Sub

    Public Sub Subtraction()
        ' The exact string comparison means the result must carry a leading minus sign.
        Check(Press(Form.Button2, "1", "5") = "-4", "1 - 5 gave " & Form.TextBox1.Text)
    End Sub

    Public Sub Multiplication()
        Near(Press(Form.Button3, "1.5", "1.5"), "2.25")
    End Sub

    Public Sub Division()
        ' 100 / 7 = 14.285714..., whose six-digit cycle must hold over all 27 compared characters
        ' within the default tolerance of 1e-16.
        Near(Press(Form.Button4, "100", "7"), "14.285714285714285714285714")
    End Sub

    Public Sub SquareRoot()
        Near(Press(Form.Button5, "2"), "1.4142135623730950488016887")
    End Sub

    Public Sub Pi()
        ' Deleting the three cache files forces pi to be computed from scratch rather than read
        ' back.
        For Each cache In {"Pai_10000.dat", "arctan5_16.dat", "arctan239_4.dat"}
            File.Delete(DataFile(cache))
        Next
        Near(Press(Form.Button6, ""), "3.1415926535897932384626433")
    End Sub

    Public Sub Factorial()
        ' Whole-number jobs are compared as exact strings: 20! here, 52·51·50·49·48 = 311875200
        ' for 52P5, and that divided by 5! = 120 gives 2598960 for 52C5.
        Check(Press(Form.Button7, "20") = "2432902008176640000", "20! gave " & Form.TextBox1.Text)
    End Sub

    Public Sub Permutation()
        Check(Press(Form.Button8, "52", "5") = "311875200", "52P5 gave " & Form.TextBox1.Text)
    End Sub

    Public Sub Combination()
        Check(Press(Form.Button9, "52", "5") = "2598960", "52C5 gave " & Form.TextBox1.Text)
    End Sub

    Public Sub Exponential()
        Near(Press(Form.Button10, "2"), "7.3890560989306502272304274")
        ' e^0 must print as exactly 1, with no fraction part.
        Check(Press(Form.Button10, "0") = "1", "e^0 gave " & Form.TextBox1.Text)
    End Sub

    Public Sub NaturalLog()
        Near(Press(Form.Button11, "2"), "0.6931471805599453094172321")
    End Sub

    Public Sub Power()
        Near(Press(Form.Button12, "2", "10"), "1024")
        ' 2^0.5 equals √2, so it must match the SquareRoot value, here at 20 digits with a looser
        ' tolerance.
        Near(Press(Form.Button12, "2", "0.5", "20"), "1.4142135623730950488016887", 0.000000000000001D)
    End Sub

    Public Sub Logarithm()
        ' Either argument taken as the base gives -1, since 2^-1 = 0.5 and 0.5^-1 = 2.
        Near(Press(Form.Button13, "0.5", "2", "20"), "-1", 0.000000000000001D)
    End Sub

    Public Sub Sine()
        Radians()
        Near(Press(Form.Button14, "0.5"), "0.4794255386042030002732879")
    End Sub

    Public Sub Cosine()
        Radians()
        Near(Press(Form.Button15, "0.5"), "0.8775825618903727161162815")
    End Sub

    Public Sub Tangent()
        ComputePi()
        Degrees()
        ' tan 45° is 1; the degree conversion reads the pi computed just before.
        Near(Press(Form.Button16, "45"), "1")
    End Sub

    Public Sub Arctangent()
        Radians()
        Near(Press(Form.Button17, "2"), "1.1071487177940905030170654")
        ComputePi()
        Degrees()
        ' arctan 0.5 in degrees is about 26.565, which again needs the stored pi.
        Near(Press(Form.Button17, "0.5"), "26.565051177077989351572193", 0.000000000000001D)
    End Sub

    Public Sub AngleUnit()
        ComputePi()
        Degrees()
        ' The sine of 30 degrees is kept and compared both with the sine of π/6 in radians and
        ' with 0.5.
        Dim degree = Press(Form.Button14, "30")
        Radians()
        Near(Press(Form.Button14, "0.5235987755982988730771072"), degree)
        Near(degree, "0.5")
    End Sub

    Public Sub StartAndClose()
        ' After closing, the three input boxes must hold the last job's inputs, so closing stores
        ' them and showing the form restores them.
        Press(Form.Button1, "12.5", "0.0625", "16")
        Form.Close()
        Near(Form.TextBox2.Text, "12.5")
        Near(Form.TextBox3.Text, "0.0625")
        Check(Form.TextBox4.Text = "16", "restored digits " & Form.TextBox4.Text)
    End Sub
End Class
