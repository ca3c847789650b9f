''' <summary>
''' Connects the form's controls to the BigNumber module, which keeps operands, lengths and settings
''' in shared module-level variables. On load, kaisi_shori restores the saved folder, angle unit,
''' operands and digit setting. On closing, Syuryo_shori writes them back out. Each button calls one
''' routine. Routines such as Tashizan, Waruzan and Kaijo re-read TextBox2, TextBox3 and TextBox4
''' through Sakippo and show the answer in TextBox1.
''' </summary>
Public Class BigForm

    Private Sub BigForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' kaisi_shori must run before the next line, because it fills KAKUDO from BGNuser.inf when
        ' that file exists.
        kaisi_shori()
        ' BGNuser.inf の角度を表示し、読めなかったときはラジアンにする
        If KAKUDO = "D" Then RadioButton1.Checked = True Else RadioButton2.Checked = True
    End Sub

    Private Sub BigForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Syuryo_shori()
    End Sub

    Private Sub RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged
        ' Both buttons share this handler, so KAKUDO always follows RadioButton1 and is written
        ' only as "D" or "R".
        If RadioButton1.Checked Then KAKUDO = "D" Else KAKUDO = "R"
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Tashizan()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Hikizan()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Kakezan()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Waruzan()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Heihokon()
    End Sub

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Pai_pai()
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        ' Kaijou_keisan gets the first operand twice, so nb equals nn and the last factor is 1,
        ' giving the full factorial: 5 yields 5*4*3*2*1 = 120.
        Kaijo()
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Junnretsu()
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Comb()
    End Sub

    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        Taisu()
    End Sub

    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button11.Click
        Logarizum()
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Ruijo()
    End Sub

    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click
        J_taisu()
    End Sub

    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        sin_L()
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        cos_L()
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        tan_L()
    End Sub

    Private Sub Button17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button17.Click
        arctan_L()
    End Sub
End Class
