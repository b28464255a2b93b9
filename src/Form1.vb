''' <summary>
''' Runs a match-three game on a grid of coloured circles drawn into PictureBox1, where m is the
''' column and n is the row. Play moves through a chain of four timers: a click swaps two
''' neighbouring cells, TimerPausing then asks Destroy for runs of three or more, and a swap that
''' matches nothing is undone. Destroy negates the matched cells and starts TimerIncrease, which
''' shrinks them away and then calls AddNew; AddNew drops the remaining circles, refills the top and
''' starts TimerFall, whose last tick calls Destroy again, so cascades repeat until nothing matches.
''' Field, higher and rad are shared by every step and by DrawField, which renders them.
''' </summary>
Public Class Form1

    'Структура Field:
    'Field [x,y]<0: кружок в Field анимируется на удаление
    'Field [x,y]>0: кружок Field нормальный
    'Field[x, y]=0: ничего нет
    Dim colors(10) As Color

    ''' <summary>
    ''' Indices run from 1 to fm and 1 to fn, so fm and fn must stay at or below 100.
    ''' </summary>
    Dim Field(100, 100) As Integer
    ''' <summary>
    ''' Pixel distance a circle is drawn above its cell while falling; TimerFall counts it down to
    ''' zero.
    ''' </summary>
    Dim higher(100, 100) As Integer
    Dim selected(100, 100) As Boolean
    ''' <summary>
    ''' Current drawn radius; TimerIncrease shrinks it for vanishing cells and puts it back to
    ''' radius once the cell is emptied.
    ''' </summary>
    Dim rad(100, 100) As Integer

    ''' <summary>
    ''' Marks cells already visited by AnalyseLink in the current pass, so each cell joins at most
    ''' one group per pass.
    ''' </summary>
    Dim analysed(100, 100) As Boolean

    ''' <summary>
    ''' Holds the cells of the group just collected in slots 1 to found; slot 0 is not used.
    ''' </summary>
    Dim needClear(0 To 100) As Point
    Dim found As Integer
    Dim numOfDestroyed As Integer

    Dim OneSelected As Point
    Enum DestroyMode
        Normal
        OnlyHorisontal
        OnlyVertical
        Multigonal
        None
    End Enum
    Dim UsingDestroyMode As DestroyMode = DestroyMode.Normal
    Dim NowGame As Boolean = False
    Dim NowCreating As Boolean = False


    Public radius As Integer = 10
    Public fm As Integer = 20, fn As Integer = 20
    ''' <summary>
    ''' Field values run from 1 to NumOfColors and index colors, which is filled for 1 to 10.
    ''' </summary>
    Public NumOfColors = 5

    Dim time As Integer
    Dim score As Integer
    Dim TryMoveFirst As Point
    Dim TryMoveSecond As Point

    Public Sub New()
        InitializeComponent()
        ' PictureBox1_Click has no Handles clause, so it is wired here.
        AddHandler PictureBox1.Click, AddressOf PictureBox1_Click
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        InitializeGame()
    End Sub

    Public Sub InitializeGame()
        Randomize()
        colors(1) = Color.Red
        colors(2) = Color.Blue
        colors(3) = Color.Yellow
        colors(4) = Color.Green
        colors(5) = Color.Orange
        colors(6) = Color.YellowGreen
        colors(7) = Color.Black
        colors(8) = Color.Violet
        colors(9) = Color.Gray
        colors(10) = Color.Pink

        ' Each cell is a square 2*radius pixels wide; for example, radius 10 and fm 20 give a
        ' width of 405.
        PictureBox1.Size = New Size(2 * radius * fm + 5, 2 * radius * fn + 5)
        PictureBox1.Image = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        LabelScore.Text = ""
        LabelTime.Text = ""
    End Sub

    Public Sub CreateField()
        ' Создаём случайное поле
        For m = 1 To fm
            For n = 1 To fn
                ' The Double is rounded when it is stored as an Integer, so with NumOfColors 5 the
                ' values are 1 to 5, and 1 and 5 come up half as often as the others.
                Field(m, n) = 1 + Rnd() * (NumOfColors - 1)
                selected(m, n) = False
                higher(m, n) = 0
            Next
        Next
    End Sub
    Public Sub DrawField()
        Dim a As Integer = 2 * radius
        Dim bm As Bitmap = PictureBox1.Image

        Dim g As Graphics = Graphics.FromImage(bm)
        g.Clear(Color.White)

        For m = 1 To fm
            For n = 1 To fn
                Dim rect As Rectangle
                If Field(m, n) <> 0 Then
                    ' The circle is centred in its cell, shifted up by higher. For example, with
                    ' radius 10 and rad 10, cell (3,2) at rest gets its top-left corner at
                    ' (40,20).
                    rect = New Rectangle((m - 1) * a + radius - rad(m, n), -higher(m, n) + (n - 1) * a + radius - rad(m, n), 2 * rad(m, n), 2 * rad(m, n))
                    ' The absolute value lets cells marked negative for removal keep their colour.
                    Using br As New SolidBrush(colors(Math.Abs(Field(m, n))))
                        g.FillEllipse(br, rect)
                    End Using
                    If (selected(m, n)) Then
                        Using p As New Pen(Color.Black, 3)
                            g.DrawEllipse(p, rect)
                        End Using
                    End If
                End If
            Next
        Next
        g.Dispose()

        PictureBox1.Image = bm
    End Sub

    Public Function distance(ByVal p1 As Point, ByVal p2 As Point) As Double
        distance = Math.Sqrt((p1.X - p2.X) ^ 2 + (p1.Y - p2.Y) ^ 2)
    End Function

    Public Sub TryMove()
        Dim temp As Integer
        temp = Field(TryMoveFirst.X, TryMoveFirst.Y)
        Field(TryMoveFirst.X, TryMoveFirst.Y) = Field(TryMoveSecond.X, TryMoveSecond.Y)
        Field(TryMoveSecond.X, TryMoveSecond.Y) = temp
        DrawField()
        ' Destroy runs on the TimerPausing tick, so the swapped circles show for one interval
        ' before any match is checked.
        TimerPausing.Start()
    End Sub
    Private Sub TryMoveResult(ByVal sender As Object, ByVal e As EventArgs) Handles TimerPausing.Tick
        ' sender is TimerPausing, so stopping it here makes the check run once.
        sender.stop()
        ' If no run was formed, the same swap is made again, which puts both cells back.
        If Not (Destroy(UsingDestroyMode)) Then
            Dim temp As Integer
            temp = Field(TryMoveFirst.X, TryMoveFirst.Y)
            Field(TryMoveFirst.X, TryMoveFirst.Y) = Field(TryMoveSecond.X, TryMoveSecond.Y)
            Field(TryMoveSecond.X, TryMoveSecond.Y) = temp
            DrawField()
        End If
    End Sub

    Public Function Destroy(ByVal Mode As DestroyMode) As Boolean
        numOfDestroyed = 0
        If (Mode = DestroyMode.None) Then Return False
        Dim Result As Boolean = False
        ' Уничтожает элементы, если найдено три или больше подряд идущих

        ' Сброс памяти
        For m = 1 To fm
            For n = 1 To fn
                analysed(m, n) = False
            Next
        Next

        If (Mode = DestroyMode.Normal) Then   'Сделать ходу
            For m = 1 To fm
                For n = 1 To fn
                    found = 0
                    AnalyseLink(m, n, DestroyMode.OnlyVertical)
                    If found >= 3 Then
                        Result = True
                        For i As Integer = 1 To found
                            ' Negating the cell marks it for removal. AnalyseLink compares
                            ' absolute values, so marked cells still join groups in later passes.
                            Field(needClear(i).X, needClear(i).Y) *= -1
                        Next
                        numOfDestroyed += found
                    End If
                Next
            Next

            ' The vertical pass left every non-empty cell marked, so the marks must be cleared
            ' before the horizontal pass can visit anything.
            For m = 1 To fm
                For n = 1 To fn
                    analysed(m, n) = False
                Next
            Next

            For m = 1 To fm
                For n = 1 To fn
                    found = 0
                    AnalyseLink(m, n, DestroyMode.OnlyHorisontal)
                    If found >= 3 Then
                        Result = True
                        For i = 1 To found
                            ' Forcing the value negative, not flipping it, keeps a cell negative
                            ' when it already belongs to a vertical run; numOfDestroyed counts
                            ' such a cell twice.
                            Field(needClear(i).X, needClear(i).Y) = -Math.Abs(Field(needClear(i).X, needClear(i).Y))
                        Next
                        numOfDestroyed += found
                    End If
                Next
            Next
        Else
            For m = 1 To fm
                For n = 1 To fn
                    found = 0
                    AnalyseLink(m, n, Mode)
                    If found >= 3 Then
                        Result = True
                        For i = 1 To found
                            Field(needClear(i).X, needClear(i).Y) *= -1
                        Next
                        numOfDestroyed += found
                    End If
                Next
            Next
        End If

        If (Result) Then
            My.Computer.Audio.Play(My.Resources.Destroy, AudioPlayMode.Background)
            TimerIncrease.Start()
        Else
            ' A board that no longer matches ends the initial cascade started by NewGame, so
            ' scoring begins from here.
            If NowCreating Then NowCreating = False
        End If
        Return Result
    End Function
    ''' <summary>
    ''' Depth-first flood fill that adds every connected same-colour cell to needClear and counts it
    ''' in found. OnlyVertical follows n within one column, OnlyHorisontal follows m within one row,
    ''' and Multigonal follows both.
    ''' </summary>
    Private Sub AnalyseLink(ByVal m As Integer, ByVal n As Integer, ByVal Mode As DestroyMode)
        ' Собирает в needClear связанные с (m, n) кружки того же цвета: по столбцу, по строке
        ' или (Multigonal) во все четыре стороны
        If analysed(m, n) Or Field(m, n) = 0 Then Exit Sub
        analysed(m, n) = True
        found += 1
        needClear(found) = New Point(m, n)
        Dim c As Integer = Math.Abs(Field(m, n))
        If Mode <> DestroyMode.OnlyHorisontal Then
            If n > 1 AndAlso Math.Abs(Field(m, n - 1)) = c Then AnalyseLink(m, n - 1, Mode)
            If n < fn AndAlso Math.Abs(Field(m, n + 1)) = c Then AnalyseLink(m, n + 1, Mode)
        End If
        If Mode <> DestroyMode.OnlyVertical Then
            If m > 1 AndAlso Math.Abs(Field(m - 1, n)) = c Then AnalyseLink(m - 1, n, Mode)
            If m < fm AndAlso Math.Abs(Field(m + 1, n)) = c Then AnalyseLink(m + 1, n, Mode)
        End If
    End Sub
    Public Sub NewGame()
        score = 0
        time = 0
        LabelScore.Text = "Счёт: " & score
        LabelTime.Text = "Время: " & time \ 60 & " мин. " & time Mod 60 & "c."

        TimerCount.Start()
        NowGame = True

        Form2.Close()
        ButtonSettings.Enabled = False
        ButtonNewGame.Enabled = False
        ButtonStopGame.Enabled = True

        ' While NowCreating is set, groups that clear as the first board settles add nothing to
        ' the score.
        NowCreating = True
        AddNew()
    End Sub
    Public Sub StopGame()
        LabelScore.Text = ""
        LabelTime.Text = ""
        NowGame = False
        TimerCount.Stop()
        TimerFall.Stop()
        TimerIncrease.Stop()
        TimerPausing.Stop()
        For m = 1 To fm
            For n = 1 To fn
                Field(m, n) = 0
            Next
        Next

        ButtonSettings.Enabled = True
        ButtonNewGame.Enabled = True
        ButtonStopGame.Enabled = False

        My.Computer.Audio.Stop()
    End Sub

    Public Sub AddNew()
        My.Computer.Audio.Play(My.Resources.NewBalls, AudioPlayMode.BackgroundLoop)
        'Заполняет пустое пространство случайными цветами и запускает анимацию падения
        For m = 1 To fm
            Dim b As Integer = 0
            ' Scans the column from the bottom up, with b counting the empty cells seen so far.
            ' Each circle moves down by b cells and gets a higher of b cells, so it is first drawn
            ' where it was. For example, with fn 4, a circle at row 3 above an empty row 4 moves
            ' to row 4 with higher 2*radius.
            For n = fn To 1 Step -1
                If Field(m, n) = 0 Then
                    b += 1
                Else
                    Field(m, n + b) = Field(m, n)
                    higher(m, n + b) = 2 * radius * b
                End If
            Next
            ' The top b rows, now free or holding stale copies, get new random circles. All of
            ' them share the same higher, so they fall in as a stack.
            For i = 1 To b
                Field(m, i) = 1 + Rnd() * (NumOfColors - 1)
                rad(m, i) = radius
                selected(m, i) = False
                higher(m, i) = 2 * radius * b
            Next
        Next
        TimerFall.Start()
    End Sub

    Private Sub TimerFall_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerFall.Tick
        Dim finished As Boolean = True
        For m = 1 To fm
            For i = 1 To fn
                If higher(m, i) > 0 Then
                    ' Radius 10 gives a step of 2 pixels, so a fall of one cell takes 10 ticks.
                    higher(m, i) -= radius / 5
                    finished = False
                End If
            Next
        Next
        DrawField()
        ' finished is only true on a tick that finds nothing still in the air. It then ends the
        ' looping sound started by AddNew and checks the settled board for matches.
        If (finished) Then
            My.Computer.Audio.Stop()
            sender.stop()
            Destroy(UsingDestroyMode)
        End If
    End Sub

    Private Sub ButtonNewGame_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonNewGame.Click
        NewGame()
    End Sub

    Private Sub TimerIncrease_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerIncrease.Tick
        Dim finished As Boolean = True

        For m = 1 To fm
            For i = 1 To fn
                If Field(m, i) < 0 Then
                    rad(m, i) -= 1
                    ' With radius 10 a circle vanishes after 10 ticks; rad is restored for the
                    ' circle that will later be placed in this cell.
                    If rad(m, i) <= 0 Then
                        Field(m, i) = 0
                        rad(m, i) = radius
                    End If
                    finished = False
                End If
            Next
        Next
        DrawField()
        If (finished) Then
            ' Once no negative cells remain, the removed count is scored and AddNew refills the
            ' gaps, which can start another fall-and-match round.
            If Not NowCreating Then score += numOfDestroyed
            LabelScore.Text = "Счёт: " & score
            sender.stop()
            AddNew()
        End If
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' Щелчок по полю: выбрать кружок, поменять его с соседним или снять выбор
        If Not NowGame Or TimerFall.Enabled Or TimerIncrease.Enabled Or TimerPausing.Enabled Then Exit Sub
        Dim p As Point = CType(e, MouseEventArgs).Location
        ' Converts pixels to a cell; for example, with radius 10 a click at (45,12) is cell (3,1).
        ' The 5-pixel margin can give a cell past fm or fn, which the next line rejects.
        Dim cell As New Point(p.X \ (2 * radius) + 1, p.Y \ (2 * radius) + 1)
        If cell.X > fm Or cell.Y > fn Then Exit Sub
        ' OneSelected starts at (0,0), which is never selected, so the first click selects. A
        ' second click always clears the selection. It swaps only with an orthogonal neighbour,
        ' since a diagonal gives a distance of about 1.41 and the same cell gives 0.
        If selected(OneSelected.X, OneSelected.Y) Then
            selected(OneSelected.X, OneSelected.Y) = False
            If distance(OneSelected, cell) = 1 Then
                TryMoveFirst = OneSelected
                TryMoveSecond = cell
                TryMove()
            End If
        Else
            OneSelected = cell
            selected(cell.X, cell.Y) = True
        End If
        DrawField()
    End Sub

    Private Sub TimerCount_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerCount.Tick
        time += 1
        ' Shows the count as minutes and seconds; for example, 125 shows as 2 min 5 s.
        LabelTime.Text = "Время: " & time \ 60 & " мин. " & time Mod 60 & "c."
    End Sub

    Private Sub ButtonSettings_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonSettings.Click
        If Not NowGame Then Form2.Show()
    End Sub

    Private Sub ButtonStopGame_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonStopGame.Click
        If MsgBox("Вы уверены?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            StopGame()
            ' StopGame has zeroed Field, so this draws an empty board.
            DrawField()
        End If
    End Sub

    Private Sub ButtonExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonExit.Click
        If MsgBox("Вы уверены?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then Application.Exit()
    End Sub
End Class
