''' <summary>
''' Runs a snake game on the form, with two timers sharing the game state. Timer1 counts down 120
''' seconds and removes 5 points every 20 seconds. Every 200 ms, Timer2 moves the snake, checks for
''' body hits and then checks for apple hits. The snake is the list cuerpo of grid-sized
''' PictureBoxes with the head first, and eating an apple adds a segment and 20 points. Running out
''' of time or calling GameOver stops both timers and enables the buttons, and Button1 rebuilds the
''' game through IniciarJuego while the timers are stopped.
''' </summary>
Public Class Form6
    ' Variables del juego
    Private puntos As Integer = 100
    Private tiempoRestante As Integer = 120 ' 2 minutos
    Private direccion As String = "DERECHA"
    ' The direction of the last move, which a key may not reverse.
    Private ultimaDireccion As String = "DERECHA"
    ''' <summary>
    ''' The head is also element 0 of cuerpo, so moving it moves the list's first segment.
    ''' </summary>
    Private cabeza As PictureBox
    Private manzana As PictureBox
    Private cuerpo As New List(Of PictureBox)
    ''' <summary>
    ''' Grid cell size in pixels; every move, segment and apple position is a multiple of it,
    ''' starting from the head at 100,100.
    ''' </summary>
    Private tamanoCuadro As Integer = 20

    Private Sub Form6_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.DoubleBuffered = True
        ' Lets the form's KeyDown handler receive keys before its child controls.
        Me.KeyPreview = True
        ' Builds the head and apple before the timers start, so the first tick has objects to
        ' read.
        IniciarJuego()


        Timer1.Interval = 1000 ' 1 segundo para el tiempo
        Timer2.Interval = 200  ' 200ms para el movimiento

        Timer1.Start()
        Timer2.Start()
    End Sub

    ' Método para iniciar o reiniciar el juego
    Public Sub IniciarJuego()

        Button1.Enabled = False
        Button2.Enabled = False


        ' Every part, including the old head, is removed and disposed, so a restart begins with a
        ' one-segment snake.
        For Each parte In cuerpo
            Controls.Remove(parte)
            parte.Dispose()
        Next
        cuerpo.Clear()

        If manzana IsNot Nothing Then
            Controls.Remove(manzana)
        End If


        puntos = 100
        tiempoRestante = 120
        direccion = "DERECHA"
        ultimaDireccion = "DERECHA"

        cabeza = New PictureBox With {
            .Width = tamanoCuadro,
            .Height = tamanoCuadro,
            .BackColor = Color.Green,
            .Location = New Point(100, 100)
        }
        Controls.Add(cabeza)
        cuerpo.Add(cabeza)

        CrearManzana()

        ActualizarPuntos()
        ActualizarTiempo()


    End Sub


    Public Sub CrearManzana()
        If manzana IsNot Nothing Then
            Controls.Remove(manzana)
            manzana.Dispose()
        End If

        Dim rnd As New Random()
        ' With a client width of 400, 400 \ 20 = 20 and Next(0, 20) yields 0 to 19, so x is 0 to
        ' 380 and the apple always lies inside the form on the grid.
        Dim x As Integer = rnd.Next(0, ClientSize.Width \ tamanoCuadro) * tamanoCuadro
        Dim y As Integer = rnd.Next(0, ClientSize.Height \ tamanoCuadro) * tamanoCuadro

        manzana = New PictureBox With {
            .Width = tamanoCuadro,
            .Height = tamanoCuadro,
            .BackColor = Color.Red,
            .Location = New Point(x, y)
        }
        Controls.Add(manzana)
        manzana.BringToFront()
    End Sub


    Public Sub ActualizarPuntos()
        Label1.Text = "Puntos: " & puntos
    End Sub

    Public Sub ActualizarTiempo()
        ' For 75 seconds this gives 1 and 15, shown as "Tiempo: 01:15".
        Dim minutos As Integer = tiempoRestante \ 60
        Dim segundos As Integer = tiempoRestante Mod 60
        Label2.Text = "Tiempo: " & minutos.ToString("00") & ":" & segundos.ToString("00")
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        tiempoRestante -= 1
        ActualizarTiempo()

        ' Fires at 100, 80, 60, 40 and 20 but not at 0, so a full countdown costs 25 points.
        If tiempoRestante Mod 20 = 0 And tiempoRestante > 0 Then
            puntos -= 5
            ActualizarPuntos()
        End If

        If tiempoRestante <= 0 Then
            Timer1.Stop()
            Timer2.Stop()
            MessageBox.Show("¡Tiempo agotado! Puntos finales: " & puntos)

            Button1.Enabled = True
            Button2.Enabled = True
        End If
    End Sub

    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        MoverSerpiente()
        ' The body check runs before the apple check, so a segment just added under the head is
        ' moved off before it is ever tested.
        VerificarColisionCuerpo()
        VerificarColisionManzana()
    End Sub

    Public Sub MoverSerpiente()
        ' Positions are captured before the head moves, so each segment i can take segment i-1's
        ' old cell.
        Dim posicionesAnteriores As New List(Of Point)
        For Each parte In cuerpo
            posicionesAnteriores.Add(parte.Location)
        Next

        Select Case direccion
            Case "ARRIBA"
                cabeza.Top -= tamanoCuadro
            Case "ABAJO"
                cabeza.Top += tamanoCuadro
            Case "IZQUIERDA"
                cabeza.Left -= tamanoCuadro
            Case "DERECHA"
                cabeza.Left += tamanoCuadro
        End Select
        ' KeyDown tests against this, so when moving right, pressing Up and then Left in one tick
        ' still refuses Left until a move happens.
        ultimaDireccion = direccion

        For i As Integer = 1 To cuerpo.Count - 1
            cuerpo(i).Location = posicionesAnteriores(i - 1)
        Next

        ' With a width of 400, a head at x 380 moving right reaches 400, which counts as outside.
        If cabeza.Left < 0 Or cabeza.Left >= Me.ClientSize.Width Or cabeza.Top < 0 Or cabeza.Top >= Me.ClientSize.Height Then
            GameOver()
        End If
    End Sub

    Public Sub VerificarColisionManzana()
        If cabeza.Bounds.IntersectsWith(manzana.Bounds) Then
            ' The new segment starts on the tail's cell and separates from it when the tail moves
            ' on the next tick.
            Dim nuevoSegmento As New PictureBox With {
                .Width = tamanoCuadro,
                .Height = tamanoCuadro,
                .BackColor = Color.LightGreen,
                .Location = cuerpo(cuerpo.Count - 1).Location
            }
            Controls.Add(nuevoSegmento)
            cuerpo.Add(nuevoSegmento)

            puntos += 20
            ActualizarPuntos()
            CrearManzana()
        End If
    End Sub


    Public Sub VerificarColisionCuerpo()
        ' Starts at 1 to skip the head; adjacent grid squares only touch edges, so only a shared
        ' cell counts as a hit.
        For i As Integer = 1 To cuerpo.Count - 1
            If cabeza.Bounds.IntersectsWith(cuerpo(i).Bounds) Then
                GameOver()
                ' Leaving after the first hit shows the message only once.
                Return
            End If
        Next
    End Sub

    Public Sub GameOver()
        Timer1.Stop()
        Timer2.Stop()
        MessageBox.Show("¡Game Over! Puntos finales: " & puntos)

        Button1.Enabled = True
        Button2.Enabled = True
    End Sub

    Private Sub Form6_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Up
                ' A reversal of the last move is ignored, since it would put the head into the body.
                If ultimaDireccion <> "ABAJO" Then direccion = "ARRIBA"
            Case Keys.Down
                If ultimaDireccion <> "ARRIBA" Then direccion = "ABAJO"
            Case Keys.Left
                If ultimaDireccion <> "DERECHA" Then direccion = "IZQUIERDA"
            Case Keys.Right
                If ultimaDireccion <> "IZQUIERDA" Then direccion = "DERECHA"
        End Select
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' Stopping the timers first keeps ticks from running against a half-rebuilt snake.
        Timer1.Stop()
        Timer2.Stop()


        IniciarJuego()
        ' Returns focus to the form so the arrow keys drive the snake again.
        Me.Focus()


        Timer1.Start()
        Timer2.Start()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
End Class
