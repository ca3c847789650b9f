' 直した誤りが戻らないかを、ジョブを通して確かめる
Public Class FaultTests
    ' Goketa_henkan: 小数点の後の 0 が組の境を越えさせる数字を落とさない
    Public Sub FractionInputKeepsItsLastGroup()
        ' A tolerance of 0 requires the parsed answer to equal 2.0009157 exactly.
        Near(Press(Form.Button1, "2", "0.0009157", "40"), "2.0009157", 0D)
    End Sub

    ' Warizan_B: 商の組を繰り上げ、先頭が 0 の組の窓で試しの商を大きく取りすぎない
    Public Sub DivisionGroups()
        ' The first case has a small dividend over a five-digit divisor, so the quotient starts
        ' with several zero groups; the second divides by an approximation of pi.
        Near(Press(Form.Button4, "0.055346", "33897.53208", "40"), "0.0000016327442325116902728", 0.000000000000000000000001D)
        Near(Press(Form.Button4, "282.7362017209162", "3.141592653589", "24"), "89.997728189844839854284376", 0.000000000000001D)
    End Sub

    ' Warizan_B: 前のジョブの答えの長さで割り算を止めない
    Public Sub DivisionAfterLongerJob()
        ' The first division at 40 digits leaves a longer answer behind, and the second at 24
        ' digits must still be correct.
        Press(Form.Button4, "1", "7", "40")
        Near(Press(Form.Button4, "1", "7", "24"), "0.1428571428571428571428571", 0.00000000000000000001D)
    End Sub

    ' Root: 根の 2 倍と根の組の繰り上げ、100 倍した被開平数の後ろの組
    Public Sub SquareRootCarries()
        ' The last two inputs differ by a factor of 10000, so their roots differ by a factor of
        ' 100 and share every digit, 18298.353... and 182.98353...
        Near(Press(Form.Button5, "99999999", "", "40"), "9999.9999499999998749999993", 0.0000000000000001D)
        Near(Press(Form.Button5, "33482.97227", "", "40"), "182.98353005120433515895697", 0.0000000000000001D)
        Near(Press(Form.Button5, "334829722.7", "", "40"), "18298.353005120433515895697", 0.00000000000001D)
    End Sub

    ' Root: 小数点の後に 0 の組がある数の根は、指数も負のまま
    Public Sub SquareRootOfSmallNumber()
        ' 0.000000000002 is 2e-12, whose root is about 1.414e-6, so the answer keeps five zeros
        ' after the point.
        Near(Press(Form.Button5, "0.000000000002"), "0.0000014142135623730950488", 0.000000000000000000000001D)
    End Sub

    ' Sin_cal: 和が負になっても符号を保つ（x > √2）
    Public Sub CosineAndTangentPastSqrt2()
        Radians()
        ' 1.5 radians is above √2 ≈ 1.414; cos 1.5 ≈ 0.0707.
        Near(Press(Form.Button15, "1.5"), "0.0707372016677029100881898")
        Near(Press(Form.Button16, "1.4982"), "13.750594338750908996", 0.00000000000001D)
    End Sub

    ' Ruijo_cal: a < 1 でも答えは正で、長さは逆数のもの
    Public Sub PowerOfFractionIsPositive()
        ' 0.5^0.5 = √0.5 ≈ 0.7071 and 0.25^0.5 = 0.5; both must come out positive.
        Near(Press(Form.Button12, "0.5", "0.5", "20"), "0.7071067811865475244008443", 0.000000000000001D)
        Near(Press(Form.Button12, "0.25", "0.5", "20"), "0.5", 0.000000000000001D)
    End Sub

    ' Ruijo_cal: 600 組を超える小数の指数も受け取る
    Public Sub PowerWithLongExponent()
        ' This exponent exceeds 1 by 10^-2501, so 2 raised to it is 2 within 0.001.
        Near(Press(Form.Button12, "2", "1." & New String("0"c, 2500) & "1", "8"), "2", 0.001D)
    End Sub
End Class
