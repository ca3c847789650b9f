' 間違った入力は Error_dame の MsgBox で知らせる
Public Class ErrorTests
    ''' <summary>
    ''' Passes only if a closed message box carried exactly this text, then clears the list so the
    ''' next check sees only new messages.
    ''' </summary>
    Private Sub Said(ByVal text As String)
        Check(Messages.Contains(text), "messages: " & String.Join(" | ", Messages))
        Messages.Clear()
    End Sub

    Public Sub WrongNumbers()
        Press(Form.Button1, "abc", "2")
        Said("入力できる数は正の整数または小数だけです！")
        Press(Form.Button4, "1.5", "0")
        Said("0では割れません！")
        ' ln 0 は前の a の組数によらず、知らせたところで止まる
        Press(Form.Button11, "0")
        ' Stricter than Said: the list must hold this one message and nothing more, so a second
        ' box after the first fails the test.
        Check(Messages.SequenceEqual({"正しく入力してください！"}), "messages: " & String.Join(" | ", Messages))
    End Sub

    Public Sub WrongCounts()
        Press(Form.Button7, "20.5")
        Said("入力できる数は99999999以下の正の整数だけです！")
        ' Both nPr and nCr reject r larger than n, here 52 out of 5.
        Press(Form.Button8, "5", "52")
        Said("正しく入力してください！")
        Press(Form.Button9, "5", "52")
        Said("正しく入力してください！")
    End Sub

    Public Sub WrongAngles()
        Radians()
        Press(Form.Button14, "2")
        Said("正しく入力してください！")
        Degrees()
        File.Delete(DataFile("Pai_10000.dat"))
        ' Without Pai_10000.dat a degree input cannot be converted, so the job asks for pi first.
        Press(Form.Button14, "30")
        Said("先に円周率の計算を実行してください！")
        ComputePi()
        Press(Form.Button14, "91")
        Said("正しく入力してください！")
    End Sub
End Class
