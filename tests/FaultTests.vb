' 直した誤りが戻らないかを、ジョブを通して確かめる
Public Class FaultTests
    ' Goketa_henkan: 小数点の後の 0 が組の境を越えさせる数字を落とさない
    Public Sub FractionInputKeepsItsLastGroup()
        Near(Press(Form.Button1, "2", "0.0009157", "40"), "2.0009157", 0D)
    End Sub
End Class
