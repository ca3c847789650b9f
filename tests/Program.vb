' BigNumbers のテストを一つずつ BigForm の上で走らせ、最後に「N passed, N failed」を出す。
Module Program
    ' 閉じたメッセージ ボックスの文（Error_dame の MsgBox）
    Friend Messages As New List(Of String)

    <STAThread>
    Function Main(ByVal args() As String) As Integer
        ' Mono は HOME を起動時に読むので、新しいフォルダーを HOME にして自分を起動し直す
        If Environment.GetEnvironmentVariable("BIGNUMBERS_TEST_HOME") Is Nothing Then
            ' A unique folder per run means no cached data files from earlier runs are seen.
            Dim home = Path.Combine(Path.GetTempPath(), "bignumbers-tests-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(home)
            ' The child starts the current process's executable with this assembly's path and the
            ' original arguments; because BIGNUMBERS_TEST_HOME is set for it, the child skips this
            ' branch and runs the tests.
            Dim start As New ProcessStartInfo(Process.GetCurrentProcess().MainModule.FileName,
                                              """" & Reflection.Assembly.GetExecutingAssembly().Location & """ " & String.Join(" ", args))
            start.UseShellExecute = False
            start.EnvironmentVariables("HOME") = home
            start.EnvironmentVariables("BIGNUMBERS_TEST_HOME") = home
            ' Removing XDG_CONFIG_HOME makes the ApplicationData folder, where BGNuser.inf lives,
            ' follow the new HOME.
            start.EnvironmentVariables.Remove("XDG_CONFIG_HOME")
            Using child = Process.Start(start)
                child.WaitForExit()
                ' The temporary home is deleted once the child exits, and the child's exit code
                ' becomes this process's.
                Directory.Delete(home, True)
                Return child.ExitCode
            End Using
        End If

        ' Message boxes are modal and would block PerformClick; this timer still ticks inside
        ' their modal loop, every 100 ms, recording and closing them.
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, AddressOf CloseMessageBoxes
        closer.Start()

        Dim passed, failed As Integer
        ' 引数があれば、その名前を含むクラスのテストだけを走らせる
        For Each t In GetType(Program).Assembly.GetTypes().Where(Function(c) c.Name.EndsWith("Tests") AndAlso (args.Length = 0 OrElse c.Name.Contains(args(0)))).OrderBy(Function(c) c.Name)
            ' Only public instance methods declared in the class itself are run, ordered by
            ' metadata token.
            For Each m In t.GetMethods(Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.DeclaredOnly).OrderBy(Function(x) x.MetadataToken)
                Try
                    ' Each test gets a fresh class instance and an empty message list, but the
                    ' form and data files carry over from earlier tests.
                    Messages.Clear()
                    m.Invoke(Activator.CreateInstance(t), Nothing)
                    passed += 1
                    Console.WriteLine("PASS " & t.Name & "." & m.Name)
                Catch ex As Reflection.TargetInvocationException
                    failed += 1
                    Console.WriteLine("FAIL " & t.Name & "." & m.Name & ": " & ex.InnerException.Message)
                End Try
            Next
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        ' The process exits with 1 if any test failed.
        Return If(failed = 0, 0, 1)
    End Function

    Private Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        ' Every open form other than BigForm is taken as a message box; ToList copies the list
        ' first because closing forms changes OpenForms.
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) Not TypeOf x Is BigNumbers.BigForm).ToList()
            ' Mono の MessageBox は本文を msgbox_text に持つ
            Dim text = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            ' When the field is not found, the form's title is recorded instead.
            Messages.Add(If(text Is Nothing, f.Text, CStr(text.GetValue(f))))
            f.Close()
        Next
    End Sub

    ' アプリケーションと同じ既定のインスタンス（Load で kaisi_shori が走る）
    Function Form() As BigNumbers.BigForm
        Dim f = Global.BigNumbers.My.MyProject.Forms.BigForm
        ' The form is shown only when hidden, so tests keep using one instance until it is closed.
        If Not f.Visible Then f.Show()
        Return f
    End Function

    ' a, b, 桁数を入れてボタンを押し、答え（TextBox1）を返す
    Function Press(ByVal button As Button, ByVal a As String, Optional ByVal b As String = "", Optional ByVal digits As String = "24") As String
        Form.TextBox2.Text = a
        Form.TextBox3.Text = b
        Form.TextBox4.Text = digits
        Form.TextBox1.Text = ""
        ' PerformClick runs the job synchronously, so TextBox1 holds the answer on return;
        ' clearing it first makes a job that writes nothing return "".
        button.PerformClick()
        Return Form.TextBox1.Text
    End Function

    Sub Check(ByVal ok As Boolean, ByVal what As String)
        If Not ok Then Throw New Exception(what)
    End Sub

    ' 答えが真の値から tolerance 以内か（先頭 27 文字までを Decimal で比べる）
    Sub Near(ByVal actual As String, ByVal expected As String, Optional ByVal tolerance As Decimal = 0.0000000000000001D)
        Dim inv = Globalization.CultureInfo.InvariantCulture
        Dim a, x As Decimal
        ' Only the first 27 characters are parsed so long answers fit in a Decimal; an unparsable
        ' answer fails just as one outside the tolerance does.
        If Not Decimal.TryParse(Left(actual, 27), Globalization.NumberStyles.Float, inv, a) _
            OrElse Not Decimal.TryParse(Left(expected, 27), Globalization.NumberStyles.Float, inv, x) _
            OrElse Math.Abs(a - x) > tolerance Then
            Throw New Exception("got " & actual & ", expected " & expected)
        End If
    End Sub

    ' HOME（Personal フォルダー）の中のファイル
    Function DataFile(ByVal name As String) As String
        Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), name)
    End Function

    ' 円周率を計算しておく（度の計算は Pai_10000.dat を読む）
    Sub ComputePi(Optional ByVal digits As String = "40")
        ' Pi is computed at 40 digits by default, which writes Pai_10000.dat.
        Press(Form.Button6, "", "", digits)
    End Sub

    Sub Degrees()
        ' RadioButton1 selects degrees and RadioButton2 radians; the "D" in BGNuser.inf is
        ' expected to check RadioButton1.
        Form.RadioButton1.Checked = True
    End Sub

    Sub Radians()
        Form.RadioButton2.Checked = True
    End Sub
End Module
