' ジョブの中の分かれ道: 特別な値、保存した値の読み直し、BGNuser.inf
Public Class BranchTests
    ' arctan 1 は 45 度をそのまま返し、ラジアンでは π/4 にする
    Public Sub ArctanOfOne()
        ' Degree mode needs a computed pi, so pi is computed first; in degrees the answer must be
        ' exactly the string "45", not merely close to it.
        ComputePi()
        Degrees()
        Check(Press(Form.Button17, "1") = "45", "arctan 1 gave " & Form.TextBox1.Text & " degrees")
        Radians()
        Near(Press(Form.Button17, "1"), "0.7853981633974483096156608")
    End Sub

    ' e^1 は e を計算して Sizentaisu.dat に書き、少ない桁ではそれを読む
    Public Sub ExpOfOneUsesStoredE()
        ' Deleting the stored e forces the first press to compute e itself and write the file; the
        ' 16-digit press is then checked with a looser tolerance of 1e-12.
        File.Delete(DataFile("Sizentaisu.dat"))
        Near(Press(Form.Button10, "1"), "2.7182818284590452353602874")
        Check(File.Exists(DataFile("Sizentaisu.dat")), "e was not stored")
        Near(Press(Form.Button10, "1", "", "16"), "2.718281828459045235", 0.000000000001D)
    End Sub

    ' BGNuser.inf の一つ目はデータのフォルダー、二つ目は角度
    Public Sub UserFileSetsFolderAndAngle()
        Dim folder = DataFile("data")
        Dim userFile = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "BGNuser.inf")
        Directory.CreateDirectory(folder)
        Directory.CreateDirectory(Path.GetDirectoryName(userFile))
        ' The file holds one line of two quoted, comma-separated values: the folder path and D.
        File.WriteAllText(userFile, """" & folder & """,""D""" & vbCrLf)
        Try
            ' Closing the form lets the next call to Form show it again, which runs its Load
            ' handler and reads the user file.
            Form.Close()
            Check(Form.RadioButton1.Checked, "the angle unit is not 度")
            Press(Form.Button1, "3", "4", "8")
            ' Closing after a job is what should leave maenokori.dat in the configured folder
            ' rather than in HOME.
            Form.Close()
            Check(File.Exists(Path.Combine(folder, "maenokori.dat")), "maenokori.dat is not in the folder")
        Finally
            ' The user file is removed and the form closed even on failure, so later tests start
            ' again from the defaults.
            File.Delete(userFile)
            Form.Close()
        End Try
    End Sub
End Class
