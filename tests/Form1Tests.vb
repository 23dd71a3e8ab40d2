''' <summary>
''' Tests drive a shown Form1 entirely from outside: they find controls by name, fire buttons with
''' PerformClick, write and read the 3x3 input grid, and read the private board array by reflection.
''' Each test builds a fresh window with Start and disposes it through Using, so no state passes
''' between tests. Both grids are flattened in reading order (index i is row i \ 3, column i Mod 3),
''' so a layout can be compared against a nine-element array like Goal.
''' </summary>
Public Class Form1Tests
    ''' <summary>
    ''' Solved layout in reading order, with 0 in the last cell.
    ''' </summary>
    Private ReadOnly Goal As String() = {"1", "2", "3", "4", "5", "6", "7", "8", "0"}

    ' Creates the window as the program does.
    Private Function Start() As Form1
        Dim form As New Form1()
        form.Show()
        Return form
    End Function

    ''' <summary>
    ''' Returns the same form so a click can be written inside the Using header.
    ''' </summary>
    Private Function Click(form As Form1, name As String) As Form1
        CType(form.Controls(name), Button).PerformClick()
        Return form
    End Function

    ''' <summary>
    ''' Needs at least nine values; for example, i = 5 writes row 1, column 2.
    ''' </summary>
    Private Sub TypeInput(form As Form1, values As String())
        Dim grid = CType(form.Controls("dgvInput"), DataGridView)
        For i = 0 To 8
            grid.Rows(i \ 3).Cells(i Mod 3).Value = values(i)
        Next
    End Sub

    Private Function InputCells(form As Form1) As String()
        Dim grid = CType(form.Controls("dgvInput"), DataGridView)
        Return Enumerable.Range(0, 9).Select(Function(i) CStr(grid.Rows(i \ 3).Cells(i Mod 3).Value)).ToArray()
    End Function

    ' The layout drawn on the board, row by row.
    Private Function Board(form As Form1) As String()
        ' Reads the private field named board, so renaming or retyping that field breaks these
        ' tests.
        Dim b = CType(GetType(Form1).GetField("board", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(form), Integer(,))
        Return Enumerable.Range(0, 9).Select(Function(i) b(i \ 3, i Mod 3).ToString()).ToArray()
    End Function

    Private Function Solution(form As Form1) As String
        Return form.Controls("txtSolution").Text
    End Function

    Private Sub AssertPermutation(values As String())
        ' Sorting as strings is enough because every value is a single digit.
        Assert.Equal({"0", "1", "2", "3", "4", "5", "6", "7", "8"}, values.OrderBy(Function(v) v).ToArray())
    End Sub

    <Fact>
    Public Sub StartShowsGoalBoardAndInputGrid()
        Using form = Start()
            Assert.Equal(Goal, InputCells(form))
            Assert.Equal(Goal, Board(form))
        End Using
    End Sub

    <Fact>
    Public Sub RandomFillsInputGridWithZeroToEight()
        Using form = Click(Start(), "randomShuffleBtn")
            AssertPermutation(InputCells(form))
        End Using
    End Sub

    <Fact>
    Public Sub LoadInputDrawsValidLayout()
        Using form = Start()
            Dim layout = {"8", "7", "6", "5", "4", "3", "2", "1", "0"}
            TypeInput(form, layout)
            Click(form, "btnLoadInput")
            Assert.Equal(layout, Board(form))
        End Using
    End Sub

    ''' <summary>
    ''' Cases are an empty cell, a non-number, an out-of-range 9, and a duplicate 1, since the first
    ''' cell already holds 1.
    ''' </summary>
    <Theory>
    <InlineData("")>
    <InlineData("x")>
    <InlineData("9")>
    <InlineData("1")>
    Public Sub LoadInputRejectsBadCellAndKeepsBoard(bad As String)
        Using form = Start()
            TypeInput(form, {"1", "2", "3", "4", "5", "6", "7", "0", bad})
            ' The message box blocks; a timer in its loop reads its caption and closes it.
            Dim caption As String = Nothing
            Using timer As New Timer() With {.Interval = 100}
                AddHandler timer.Tick, Sub()
                                           ' The message box is the only open form besides the
                                           ' test window; until it appears, the handler returns
                                           ' and the next tick tries again.
                                           Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot form)
                                           If box Is Nothing Then Return
                                           caption = box.Text
                                           box.Close()
                                       End Sub
                timer.Start()
                ' Returns only after the timer has closed the box.
                Click(form, "btnLoadInput")
            End Using
            Assert.Equal("Input Error", caption)
            Assert.Equal(Goal, Board(form))
        End Using
    End Sub

    <Fact>
    Public Sub ShuffleScramblesBoardOnly()
        Using form = Click(Start(), "btnShuffle")
            AssertPermutation(Board(form))
            Assert.Equal(Goal, InputCells(form))
        End Using
    End Sub

    <Fact>
    Public Sub SolveListsStepsForTheBoardShown()
        Using form = Start()
            TypeInput(form, {"1", "2", "3", "4", "5", "6", "0", "7", "8"})
            Click(form, "btnLoadInput")
            ' Typed but not loaded, with a cell that is no number: Solve works on the board, not on the grid.
            TypeInput(form, {"x", "2", "3", "4", "5", "6", "7", "8", "0"})
            Click(form, "btnSolve")
            ' The blank sits at row 2, column 0, so sliding 7 and then 8 left reaches the goal in
            ' two moves.
            Assert.Equal("Steps to solve:" & Environment.NewLine & "Move tile 7 Left" & Environment.NewLine & "Move tile 8 Left", Solution(form))
            ' Solving also plays the moves onto the board.
            Assert.Equal(Goal, Board(form))
            Click(form, "btnSolve")
            Assert.Equal("Puzzle is already solved.", Solution(form))
        End Using
    End Sub
End Class
