''' <summary>
''' Drives the forms as the program joins them: the start through My.MyApplication, the timers'
''' Tick handlers, the form's OnKeyDown and the buttons. Needs a display (xvfb-run).
''' </summary>
Public Class GameTests

    ' Runs the program's own start with args; check sees the main form once it is shown.
    Private Shared Sub Start(args As String(), check As Action(Of Form))
        ' Builds the program's own application object, so the startup form is chosen by the
        ' program's own start code from args.
        Dim app As New nornerel.My.MyApplication()
        ' A WinForms timer raises Tick only inside a running message loop. This one first fires
        ' after app.Run has started its loop with the main form open.
        Dim t As New Timer With {.Interval = 100}
        Dim failure As Exception = Nothing
        AddHandler t.Tick, Sub()
                               ' Stopped first so that check runs once, even when check pumps
                               ' messages itself, as the modal box in Shown does.
                               t.Stop()
                               ' The first open form is taken as the form the start chose; J8
                               ' relies on this to see Form5 rather than the game.
                               Dim f As Form = Application.OpenForms(0)
                               ' An exception thrown inside the Tick handler would escape into the
                               ' message loop. Instead it is kept in failure and rethrown as the
                               ' inner exception once Run returns.
                               Try
                                   check(f)
                               Catch ex As Exception
                                   failure = ex
                               End Try
                               ' check may already have disposed the form, as J7 does by clicking
                               ' Salir; otherwise the form is closed whether check passed or
                               ' failed, so the run can end.
                               If Not f.IsDisposed Then f.Close()
                           End Sub
        t.Start()
        app.Run(args)
        t.Dispose()
        If failure IsNot Nothing Then Throw New Exception("check failed", failure)
    End Sub

    Private Shared Function NewGame() As Form6
        ' Built without the application object or its message loop, so its enabled timers do not
        ' advance the game on their own; the tests move it through Tick.
        Dim f As New Form6()
        f.Show()
        Park(f)
        Return f
    End Function

    ' Parks the random apple where no test's head goes.
    Private Shared Sub Park(f As Form)
        Apple(f).Location = New Point(0, 0)
    End Sub

    ' Fires a timer's Tick as its interval would.
    Private Shared Sub Tick(t As Timer, Optional times As Integer = 1)
        For i As Integer = 1 To times
            ' Invoking the protected OnTick by reflection raises Tick synchronously, enabled or
            ' not, so J6 can stop both timers and still step the head.
            GetType(Timer).GetMethod("OnTick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(t, {EventArgs.Empty})
        Next
    End Sub

    Private Shared Sub Press(f As Form, key As Keys)
        ' Reflection Invoke on the virtual Control.OnKeyDown dispatches to the form's own
        ' override, so the key reaches the game without focus or a real keystroke.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {New KeyEventArgs(key)})
    End Sub

    ' Runs action and closes the message box that it shows; returns its text, or Nothing.
    Private Shared Function Shown(action As Action) As String
        Dim text As String = Nothing
        Dim t As New Timer With {.Interval = 50}
        ' This poll can only run while some message loop is pumping, in practice the modal loop of
        ' the box that action opens; closing the box lets that Show call return.
        AddHandler t.Tick, Sub()
                               For Each box As Form In Application.OpenForms
                                   ' The box is recognised by its type name and its text is read
                                   ' from a private field, both by reflection, because neither is
                                   ' public.
                                   If box.GetType().Name = "MessageBoxForm" Then
                                       text = CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                                       box.Close()
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
        Try
            action()
        Finally
            ' Disposing in Finally stops the poll even if action throws, so it cannot close a box
            ' belonging to a later step.
            t.Dispose()
        End Try
        ' Nothing means no box appeared, which the tests use as proof that a move did not end the
        ' round.
        Return text
    End Function

    ' Gives real input through the X server, as a user does, and lets the form take it in.
    Private Shared Sub Xdotool(args As String)
        ' WaitForExit only means xdotool has sent the input; this process still has to read the X
        ' events.
        Process.Start("xdotool", args).WaitForExit()
        ' About 200 ms of DoEvents, since a form from NewGame has no message loop to dispatch
        ' those events.
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Next
    End Sub

    Private Shared Function Boxes(f As Form, c As Color) As List(Of PictureBox)
        ' Parts are told apart only by BackColor: green head, light green body segments, red
        ' apple.
        Return f.Controls.OfType(Of PictureBox)().Where(Function(p) p.BackColor = c).ToList()
    End Function

    Private Shared Function Head(f As Form) As PictureBox
        ' Single throws unless there is exactly one head, so every lookup also checks that.
        Return Boxes(f, Color.Green).Single()
    End Function

    Private Shared Function Apple(f As Form) As PictureBox
        Return Boxes(f, Color.Red).Single()
    End Function

    ' Puts the apple on the next cell to the right of the head.
    Private Shared Sub Feed(f As Form)
        ' The apple is eaten on the next Timer2 tick only while the head moves right, which holds
        ' wherever the tests call this.
        Apple(f).Location = Head(f).Location + New Size(20, 0)
    End Sub

    Private Shared Sub AssertEnded(f As Form6, message As String, expected As String)
        ' A finished round shows its final message, stops the clock (Timer1) and the movement
        ' (Timer2), and enables both buttons.
        Assert.Equal(expected, message)
        Assert.False(f.Timer1.Enabled)
        Assert.False(f.Timer2.Enabled)
        Assert.True(f.Button1.Enabled)
        Assert.True(f.Button2.Enabled)
    End Sub

    <Fact>
    Public Sub J1_StartOpensTheGame()
        Start({}, Sub(form)
                      Dim f = Assert.IsType(Of Form6)(form)
                      Assert.Equal("Puntos: 100", f.Label1.Text)
                      Assert.Equal("Tiempo: 02:00", f.Label2.Text)
                      Assert.Equal(New Point(100, 100), Head(f).Location)
                      Dim a = Apple(f).Location
                      Assert.True(a.X Mod 20 = 0 AndAlso a.Y Mod 20 = 0 AndAlso a.X >= 0 AndAlso a.Y >= 0)
                      Assert.True(a.X + 20 <= f.ClientSize.Width AndAlso a.Y + 20 <= f.ClientSize.Height)
                      Assert.False(f.Button1.Enabled)
                      Assert.False(f.Button2.Enabled)
                      Assert.True(f.Timer1.Enabled)
                      Assert.True(f.Timer2.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Public Sub J2_ArrowKeysSteerAndReversalsAreIgnored()
        Using f = NewGame()
            ' Trace from (100,100) moving right: None gives 120; Left is a reversal, so 140; Up
            ' gives y 80; Down is a reversal, so 60; Left gives x 120; Right is a reversal, so
            ' 100; Down gives y 80.
            Dim steps = {(Keys.None, 120, 100), (Keys.Left, 140, 100), (Keys.Up, 140, 80), (Keys.Down, 140, 60),
                         (Keys.Left, 120, 60), (Keys.Right, 100, 60), (Keys.Down, 100, 80)}
            For Each s In steps
                Press(f, s.Item1)
                Tick(f.Timer2)
                Assert.Equal(New Point(s.Item2, s.Item3), Head(f).Location)
            Next
        End Using
        ' Two presses within one move, a turn and then back, may not bring the head into the body.
        Using f = NewGame()
            ' Two apples eaten moving right leave the head at (140,100) with body at (120,100) and
            ' (100,100).
            For i As Integer = 1 To 2
                Feed(f)
                Tick(f.Timer2)
            Next
            Park(f)
            ' Up is a legal turn, but Left would reverse the right move still in force. If Left
            ' replaced Up, the head would step into (120,100), part of the body.
            Press(f, Keys.Up)
            Press(f, Keys.Left)
            Assert.Null(Shown(Sub() Tick(f.Timer2)))
            Assert.Equal(New Point(140, 80), Head(f).Location)
        End Using
    End Sub

    <Fact>
    Public Sub J3_ApplesGrowTheSnakeAndTheRoundGoesOn()
        Using f = NewGame()
            ' n is the snake's length after eating: n=2 gives one body segment and 120 points, n=3
            ' gives two segments and 140.
            For Each n In {2, 3}
                Feed(f)
                Dim eaten = Apple(f)
                Assert.Null(Shown(Sub() Tick(f.Timer2)))
                Assert.Equal(n - 1, Boxes(f, Color.LightGreen).Count)
                Assert.Equal("Puntos: " & (100 + 20 * (n - 1)), f.Label1.Text)
                Assert.NotSame(eaten, Apple(f))
                Assert.DoesNotContain(eaten, f.Controls.OfType(Of PictureBox)())
                Assert.True(f.Timer2.Enabled)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub J4_ClockCountsDownDropsPointsAndEndsTheRound()
        Using f = NewGame()
            ' Timer1 counts seconds: 20 ticks take 02:00 to 01:40 and cost 5 points.
            Tick(f.Timer1, 20)
            Assert.Equal("Tiempo: 01:40", f.Label2.Text)
            Assert.Equal("Puntos: 95", f.Label1.Text)
            ' 119 ticks in all reach 00:01 and 75 points, which fits 5 points lost at each of 20,
            ' 40, 60, 80 and 100 seconds.
            Tick(f.Timer1, 99)
            Assert.Equal("Tiempo: 00:01", f.Label2.Text)
            Assert.Equal("Puntos: 75", f.Label1.Text)
            ' The 120th tick ends the round at 00:00 without a further deduction.
            AssertEnded(f, Shown(Sub() Tick(f.Timer1)), "¡Tiempo agotado! Puntos finales: 75")
            Assert.Equal("Tiempo: 00:00", f.Label2.Text)
        End Using
    End Sub

    <Fact>
    Public Sub J5_LeavingTheFieldOrHittingTheBodyEndsTheRound()
        Using f = NewGame()
            ' Going up from (100,100), five moves reach y 80, 60, 40, 20, 0, still on the field;
            ' the sixth leaves it.
            Press(f, Keys.Up)
            Tick(f.Timer2, 5)
            Assert.Equal(0, Head(f).Top)
            AssertEnded(f, Shown(Sub() Tick(f.Timer2)), "¡Game Over! Puntos finales: 100")
        End Using
        Using f = NewGame()
            ' Four apples eaten moving right leave the head at (180,100), body from (160,100) back
            ' to (100,100), and 180 points.
            For i As Integer = 1 To 4
                Feed(f)
                Assert.Null(Shown(Sub() Tick(f.Timer2)))
            Next
            Park(f)
            ' Down to (180,120), Left to (160,120), then Up into (160,100), which is a body
            ' segment.
            Press(f, Keys.Down)
            Tick(f.Timer2)
            Press(f, Keys.Left)
            Tick(f.Timer2)
            Press(f, Keys.Up)
            AssertEnded(f, Shown(Sub() Tick(f.Timer2)), "¡Game Over! Puntos finales: 180")
        End Using
    End Sub

    <Fact>
    Public Sub J6_ReiniciarStartsANewRoundThatTheKeysSteer()
        Using f = NewGame()
            Feed(f)
            Shown(Sub() Tick(f.Timer2))
            ' Every box but PictureBox1 is recorded, so the test can check that the restart
            ' removes them.
            Dim oldParts = f.Controls.OfType(Of PictureBox)().Where(Function(p) p IsNot f.PictureBox1).ToList()
            Press(f, Keys.Up)
            ' From (120,100), six up moves leave the field and end the round, enabling the
            ' buttons.
            Shown(Sub() Tick(f.Timer2, 6))
            ' A point inside Reiniciar is turned into screen coordinates so that xdotool clicks
            ' the real button.
            Dim reiniciar = f.Button1.PointToScreen(New Point(10, 10))
            Xdotool("mousemove " & reiniciar.X & " " & reiniciar.Y & " click 1")
            Assert.Empty(oldParts.Where(Function(p) f.Controls.Contains(p)))
            Assert.Empty(Boxes(f, Color.LightGreen))
            Assert.Equal("Puntos: 100", f.Label1.Text)
            Assert.Equal("Tiempo: 02:00", f.Label2.Text)
            Assert.True(f.Timer1.Enabled AndAlso f.Timer2.Enabled)
            Assert.False(f.Button1.Enabled OrElse f.Button2.Enabled)
            ' Timers are stopped so that only the test's own ticks move the head.
            f.Timer1.Stop()
            f.Timer2.Stop()
            Dim cell = Head(f).Location
            Tick(f.Timer2)
            ' The new round moves right even though the last one ended heading up.
            Assert.Equal(cell + New Size(20, 0), Head(f).Location)
            Xdotool("key Down")
            Tick(f.Timer2)
            Assert.Equal(cell + New Size(20, 20), Head(f).Location)
        End Using
    End Sub

    <Fact>
    Public Sub J7_SalirClosesTheWindowAndTheProgramEnds()
        Start({}, Sub(form)
                      Dim game = CType(form, Form6)
                      Park(game)
                      Press(game, Keys.Up)
                      ' Buttons are enabled only once a round ends, so six up moves end it before
                      ' Salir is clicked.
                      Shown(Sub() Tick(game.Timer2, 6))
                      game.Button2.PerformClick()
                      Assert.True(game.IsDisposed)
                  End Sub)
        ' Nothing is left open once Start returns, so closing the game window ended the program.
        Assert.Empty(Application.OpenForms)
    End Sub

    <Fact>
    Public Sub J8_Form5ArgumentOpensTheOptionsScreen()
        ' The "Form5" argument makes the start open Form5 instead of the game.
        Start({"Form5"}, Sub(form)
                             Dim f = Assert.IsType(Of Form5)(form)
                             Assert.Equal({"sonido", "on/of", "dificultad", "Button2", "Button3"},
                                          {f.Button1.Text, f.Label1.Text, f.Label2.Text, f.Button2.Text, f.Button3.Text})
                         End Sub)
    End Sub
End Class
