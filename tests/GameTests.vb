Imports System.Reflection
Imports Xunit.Abstractions
Imports Xunit.Sdk
Imports BlockDestroyer.My

' WinForms objects want one thread at a time
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Application.Exit ends the message loop for the tests after it: the exit test goes last
Public Class ExitLast
    Implements ITestCaseOrderer
    ''' <summary>
    ''' OrderBy with a Boolean key puts False before True, so ExitAsksBeforeEnding moves to the end.
    ''' OrderBy is stable, so every other case keeps its relative order.
    ''' </summary>
    Public Function OrderTestCases(Of T As ITestCase)(ByVal testCases As IEnumerable(Of T)) As IEnumerable(Of T) Implements ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(c) c.TestMethod.Method.Name = "ExitAsksBeforeEnding")
    End Function
End Class

''' <summary>
''' The two strings must name ExitLast's full type name and its assembly, because xUnit finds the
''' orderer by those names.
''' </summary>
<TestCaseOrderer("BlockDestroyer.Tests.ExitLast", "BlockDestroyer.Tests")>
Public Class GameTests

    ' Form1's default instance, shown as the program shows it; closed after the test
    Private Shared Sub WithForm1(ByVal test As Action(Of Form1))
        ' Reading the default instance builds a new Form1 when the previous one was set to
        ' Nothing. Each test therefore starts from a freshly loaded form.
        Dim f As Form1 = MyProject.Forms.Form1
        f.Show()
        Try
            test(f)
        Finally
            ' Setting a My.Forms default instance to Nothing disposes that form. The next test
            ' then gets new forms, including a Form2 left open by the settings test.
            MyProject.Forms.Form2 = Nothing
            MyProject.Forms.Form1 = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Nothing else pumps messages on the test thread, so this loop does it: it runs
    ''' Application.DoEvents until done() holds or the timeout in seconds passes. Timer ticks and
    ''' click handlers run inside it. It returns done() once more so the caller can assert on it;
    ''' Pump(Function() False, 1) just lets about one second of events run.
    ''' </summary>
    Private Shared Function Pump(ByVal done As Func(Of Boolean), Optional ByVal seconds As Integer = 60) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        While Not done() AndAlso Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        End While
        Return done()
    End Function

    ''' <summary>
    ''' The game is at rest when none of the three timers is enabled. Or, not OrElse, evaluates all
    ''' three properties.
    ''' </summary>
    Private Shared Function Settled(ByVal f As Form1) As Boolean
        Return Not (f.TimerFall.Enabled Or f.TimerIncrease.Enabled Or f.TimerPausing.Enabled)
    End Function

    ''' <summary>
    ''' Reads a private instance field of Form1 by name. For an array field this returns the form's
    ''' live array, so writes through it change the game. A misspelled name makes GetField return
    ''' Nothing and fails with a NullReferenceException.
    ''' </summary>
    Private Shared Function Member(Of T)(ByVal f As Form1, ByVal name As String) As T
        Return CType(GetType(Form1).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), T)
    End Function

    ' Rows from top to bottom, split by "/"; each digit a colour
    Private Shared Sub Lay(ByVal f As Form1, ByVal rows As String)
        ' Fits fm and fn to the layout and writes each digit into Form1's array. The first index
        ' is the column and the second the row, both starting at 1. For "12/34": fm=2, fn=2,
        ' field(1,1)=1, field(2,1)=2, field(1,2)=3, field(2,2)=4. Cells outside fm by fn keep
        ' their old values.
        Dim r() As String = rows.Split("/"c)
        f.fm = r(0).Length
        f.fn = r.Length
        Dim field(,) As Integer = Member(Of Integer(,))(f, "Field")
        For n = 1 To f.fn
            For m = 1 To f.fm
                field(m, n) = Val(r(n - 1)(m - 1))
            Next
        Next
    End Sub

    ' Marked (negative) balls as "x", others as "."
    Private Shared Function Marks(ByVal f As Form1) As String
        ' Walks rows and columns in the same order as Lay, so the result lines up character for
        ' character with a layout string.
        Dim field(,) As Integer = Member(Of Integer(,))(f, "Field")
        Dim s As String = ""
        For n = 1 To f.fn
            If n > 1 Then s &= "/"
            For m = 1 To f.fm
                s &= If(field(m, n) < 0, "x", ".")
            Next
        Next
        Return s
    End Function

    Private Shared Sub ClickCell(ByVal f As Form1, ByVal m As Integer, ByVal n As Integer)
        ' a is the diameter. The click lands at the centre of cell (m,n): with radius 10, cell
        ' (3,4) is hit at x=50, y=70. Calling the protected OnClick runs PictureBox1's Click
        ' handlers with a one-click left-button MouseEventArgs.
        Dim a As Integer = 2 * f.radius
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f.PictureBox1,
            New Object() {New MouseEventArgs(MouseButtons.Left, 1, (m - 1) * a + f.radius, (n - 1) * a + f.radius, 0)})
    End Sub

    ' Answers the next MsgBox once it is open
    Private Shared Sub Answer(ByVal result As DialogResult)
        ' A message box blocks inside its own modal loop, so this timer must be started before the
        ' click that opens it. It then ticks inside that loop. Setting DialogResult on the first
        ' modal form closes it, and stopping the timer first answers only one box.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each fo As Form In Application.OpenForms
                                   If fo.Modal Then
                                       t.Stop()
                                       fo.DialogResult = result
                                       Exit For
                                   End If
                               Next
                           End Sub
        t.Start()
    End Sub

    ' A small game, settled after its first fill
    Private Shared Sub StartSmallGame(ByVal f As Form1)
        ' Uses a 5 by 5 field. InitializeGame applies that size before the new game starts. The
        ' wait allows the default 60 seconds for the initial fill to settle.
        f.fm = 5
        f.fn = 5
        f.InitializeGame()
        f.ButtonNewGame.PerformClick()
        Assert.True(Pump(Function() Settled(f)))
    End Sub

    <Fact>
    Public Sub StartSizesFieldThroughInitializeGame()
        WithForm1(Sub(f)
                      ' The size follows cells times diameter plus 5: the default 20 cells at
                      ' radius 10 give 20*20+5 = 405.
                      Assert.Equal(New Size(405, 405), f.PictureBox1.Size)
                      Assert.Equal("Block Destroyer by drametro", f.Text)
                      Assert.NotNull(f.Icon)
                      Assert.False(f.ButtonStopGame.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Public Sub NewGameFillsFieldAndSettlesWithoutScoring()
        WithForm1(Sub(f)
                      StartSmallGame(f)
                      Assert.False(f.ButtonNewGame.Enabled Or f.ButtonSettings.Enabled)
                      Assert.True(f.ButtonStopGame.Enabled)
                      Assert.Equal("Счёт: 0", f.LabelScore.Text)
                      Dim field(,) As Integer = Member(Of Integer(,))(f, "Field")
                      For m = 1 To 5
                          For n = 1 To 5
                              Assert.InRange(field(m, n), 1, 5)
                          Next
                      Next
                      ' Once settled, the fill leaves no run, the score is still 0 and Destroy
                      ' finds nothing to mark.
                      Assert.False(f.Destroy(Form1.DestroyMode.Normal))
                  End Sub)
    End Sub

    <Fact>
    Public Sub ClockCountsWhileGameRuns()
        WithForm1(Sub(f)
                      f.ButtonNewGame.PerformClick()
                      Assert.True(Pump(Function() f.LabelTime.Text = "Время: 0 мин. 1c.", 5))
                  End Sub)
    End Sub

    ''' <summary>
    ''' Destroy must return True exactly when it marks a ball. For "1234/1342/1423/2341", column 1
    ''' reads 1,1,1,2, so rows 1 to 3 of it are marked. With "1123/2134/3412/4123", Normal finds no
    ''' straight run of three, but Multigonal marks the L of 1s at (1,1), (2,1) and (2,2).
    ''' </summary>
    <Theory>
    <InlineData("1234/1342/1423/2341", Form1.DestroyMode.Normal, "x.../x.../x.../....")>
    <InlineData("1112/2343/3424/4231", Form1.DestroyMode.Normal, "xxx./..../..../....")>
    <InlineData("1112/1343/1424/2231", Form1.DestroyMode.Normal, "xxx./x.../x.../....")>
    <InlineData("1112/1113/1114/2342", Form1.DestroyMode.Normal, "xxx./xxx./xxx./....")>
    <InlineData("1112/1343/1424/2231", Form1.DestroyMode.OnlyVertical, "x.../x.../x.../....")>
    <InlineData("1112/1343/1424/2231", Form1.DestroyMode.OnlyHorisontal, "xxx./..../..../....")>
    <InlineData("1123/2134/3412/4123", Form1.DestroyMode.Multigonal, "xx../.x../..../....")>
    <InlineData("1123/2134/3412/4123", Form1.DestroyMode.Normal, "..../..../..../....")>
    <InlineData("1234/1342/1423/2341", Form1.DestroyMode.None, "..../..../..../....")>
    Public Sub DestroyMarksRuns(ByVal rows As String, ByVal mode As Form1.DestroyMode, ByVal expected As String)
        WithForm1(Sub(f)
                      Lay(f, rows)
                      Assert.Equal(expected.Contains("x"), f.Destroy(mode))
                      Assert.Equal(expected, Marks(f))
                  End Sub)
    End Sub

    ''' <summary>
    ''' Cell (3,3) holds 3 and (3,4) holds 1. Swapping them makes row 3 read 11145, a run of three.
    ''' Swapping (1,1)=2 with (2,1)=3 forms no run.
    ''' </summary>
    Private Const Swappable As String = "23452/34523/11345/45134/52345"

    <Fact>
    Public Sub SwapThatMakesRunIsKeptAndScores()
        WithForm1(Sub(f)
                      StartSmallGame(f)
                      Lay(f, Swappable)
                      ' Two clicks on neighbouring cells swap them. The marks are read once the
                      ' pause ends, before the marked balls go.
                      ClickCell(f, 3, 3)
                      ClickCell(f, 3, 4)
                      Assert.True(Pump(Function() Not f.TimerPausing.Enabled))
                      Assert.Equal("...../...../xxx../...../.....", Marks(f))
                      Assert.True(Pump(Function() Settled(f)))
                      ' Only a lower bound is checked, since refills after the removal may form
                      ' further runs that add to the score.
                      Assert.True(Member(Of Integer)(f, "score") >= 3)
                  End Sub)
    End Sub

    <Fact>
    Public Sub SwapThatMakesNoRunIsUndone()
        WithForm1(Sub(f)
                      StartSmallGame(f)
                      Lay(f, Swappable)
                      ClickCell(f, 1, 1)
                      ClickCell(f, 2, 1)
                      Assert.True(Pump(Function() Settled(f)))
                      Dim field(,) As Integer = Member(Of Integer(,))(f, "Field")
                      Assert.Equal(2, field(1, 1))
                      Assert.Equal(3, field(2, 1))
                      Assert.Equal(0, Member(Of Integer)(f, "score"))
                  End Sub)
    End Sub

    <Fact>
    Public Sub ClicksSelectOnlyInASettledGame()
        WithForm1(Sub(f)
                      ' The array is read once, so the assertions below see later clicks only
                      ' because the form keeps using this same array.
                      Dim selected(,) As Boolean = Member(Of Boolean(,))(f, "selected")
                      ClickCell(f, 1, 1)
                      Assert.False(selected(1, 1))
                      f.fm = 5
                      f.fn = 5
                      f.ButtonNewGame.PerformClick()
                      ClickCell(f, 1, 1)
                      Assert.False(selected(1, 1))
                      Assert.True(Pump(Function() Settled(f)))
                      ClickCell(f, 1, 1)
                      Assert.True(selected(1, 1))
                      ClickCell(f, 1, 1)
                      Assert.False(selected(1, 1))
                      ' Column 6 lies outside the 5 by 5 field, so that click selects nothing.
                      ClickCell(f, 6, 1)
                      Assert.False(selected(6, 1))
                      ' The cells (1,1) and (3,1) are not neighbours, so no swap starts, neither
                      ' stays selected and all timers stay off.
                      ClickCell(f, 1, 1)
                      ClickCell(f, 3, 1)
                      Assert.False(selected(1, 1) Or selected(3, 1))
                      Assert.True(Settled(f))
                  End Sub)
    End Sub

    <Fact>
    Public Sub StopAsksAndEmptiesFieldEvenMidCascade()
        WithForm1(Sub(f)
                      f.ButtonNewGame.PerformClick()
                      ' Stop is pressed while TimerIncrease is still running. Answering No must
                      ' leave the game running.
                      Assert.True(Pump(Function() f.TimerIncrease.Enabled))
                      Answer(DialogResult.No)
                      f.ButtonStopGame.PerformClick()
                      Assert.True(f.ButtonStopGame.Enabled)
                      Answer(DialogResult.Yes)
                      f.ButtonStopGame.PerformClick()
                      ' One second of events lets any remaining timer ticks finish before the
                      ' field is checked.
                      Pump(Function() False, 1)
                      Dim field(,) As Integer = Member(Of Integer(,))(f, "Field")
                      For m = 1 To f.fm
                          For n = 1 To f.fn
                              Assert.Equal(0, field(m, n))
                          Next
                      Next
                      Assert.Equal("", f.LabelScore.Text)
                      Assert.True(f.ButtonNewGame.Enabled And f.ButtonSettings.Enabled)
                  End Sub)
    End Sub

    <Fact>
    Public Sub SettingsResizeFieldAndNextGameUsesThem()
        WithForm1(Sub(f)
                      f.ButtonSettings.PerformClick()
                      Dim s As Form2 = MyProject.Forms.Form2
                      Assert.True(s.Visible)
                      Assert.Equal(10D, s.NumericRadius.Value)
                      Assert.Equal(20D, s.NumericWidth.Value)
                      Assert.Equal(20D, s.NumericHeight.Value)
                      Assert.Equal(5D, s.NumericColors.Value)
                      s.NumericRadius.Value = 6
                      s.NumericWidth.Value = 4
                      s.NumericHeight.Value = 5
                      s.NumericColors.Value = 3
                      s.ButtonApply.PerformClick()
                      ' 4 cells at diameter 12 give 4*12+5 = 53, and 5 rows give 5*12+5 = 65.
                      Assert.Equal(New Size(53, 65), f.PictureBox1.Size)
                      f.ButtonNewGame.PerformClick()
                      Assert.True(Pump(Function() Settled(f)))
                      Dim field(,) As Integer = Member(Of Integer(,))(f, "Field")
                      For m = 1 To 5
                          For n = 1 To 6
                              ' The checked area is one cell wider and taller than the new field,
                              ' to show that nothing is written beyond 4 by 5.
                              If m <= 4 And n <= 5 Then Assert.InRange(field(m, n), 1, 3) Else Assert.Equal(0, field(m, n))
                          Next
                      Next
                  End Sub)
    End Sub

    <Fact>
    Public Sub ExitAsksBeforeEnding()
        WithForm1(Sub(f)
                      ' No keeps the window open. Yes hides it and ends the message loop, which is
                      ' why ExitLast runs this test last.
                      Answer(DialogResult.No)
                      f.ButtonExit.PerformClick()
                      Assert.True(f.Visible)
                      Answer(DialogResult.Yes)
                      f.ButtonExit.PerformClick()
                      Assert.False(f.Visible)
                  End Sub)
    End Sub
End Class
