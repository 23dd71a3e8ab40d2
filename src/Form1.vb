''' <summary>
''' Shows and solves the 3x3 sliding-tile puzzle on a form, with 0 standing for the blank. The board
''' field holds the current layout; Shuffle, Load Input and a successful Solve write it and then
''' call DrawBoard, which repaints a grid of picture boxes built at load over the hidden dgvBoard.
''' The editable dgvInput grid is filled by the user or by randomShuffleBtn, and Load Input copies
''' it into board only after every cell passes validation. Solve runs a best-first search ordered by
''' moves made plus Manhattan distance, writes the move list to txtSolution and puts the solved
''' layout on screen.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Indexed (row, column); DrawBoard, Heuristic and Solve read it as the layout on screen.
    ''' </summary>
    Dim board(2, 2) As Integer
    ''' <summary>
    ''' Row-major goal with the blank last: flat index i belongs at (i \ 3, i Mod 3), so tile v
    ''' belongs at ((v-1) \ 3, (v-1) Mod 3), which Heuristic relies on.
    ''' </summary>
    Dim goalState As Integer() = {1, 2, 3, 4, 5, 6, 7, 8, 0}
    ''' <summary>
    ''' Pixel side shared by the picture boxes, the drawn bitmaps and the dgvInput column widths.
    ''' </summary>
    Dim tileSize As Integer = 60
    Dim pictureGrid(2, 2) As PictureBox

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' SetupGrid must come first, because LoadGoalState calls DrawBoard, which reads every
        ' pictureGrid cell.
        SetupGrid()
        InitInputGrid()
        LoadGoalState()


    End Sub

    Private Sub SetupGrid()
        ' dgvBoard only marks where the grid goes; tile (1, 2), for example, lands at startX +
        ' 120, startY + 60.
        Dim startX As Integer = dgvBoard.Location.X
        Dim startY As Integer = dgvBoard.Location.Y
        dgvBoard.Visible = False

        For row As Integer = 0 To 2
            For col As Integer = 0 To 2
                Dim pb As New PictureBox()
                pb.Size = New Size(tileSize, tileSize)
                pb.Location = New Point(startX + col * tileSize, startY + row * tileSize)
                pb.BorderStyle = BorderStyle.FixedSingle
                pb.SizeMode = PictureBoxSizeMode.StretchImage
                Me.Controls.Add(pb)
                pictureGrid(row, col) = pb
            Next
        Next
    End Sub

    Private Sub InitInputGrid()

        dgvInput.AllowUserToAddRows = False
        dgvInput.AllowUserToResizeColumns = False
        dgvInput.AllowUserToResizeRows = False
        dgvInput.ScrollBars = ScrollBars.None
        dgvInput.ColumnHeadersVisible = False
        dgvInput.RowHeadersVisible = False

        dgvInput.ColumnCount = 3
        dgvInput.RowCount = 3

        For i = 0 To dgvInput.Columns.Count - 1
            dgvInput.Columns(i).Width = tileSize
        Next

        If dgvInput.Rows.Count >= 3 AndAlso dgvInput.Columns.Count >= 3 Then
            Dim counter As Integer
            counter = 1
            For r As Integer = 0 To 2
                For c As Integer = 0 To 2

                    ' counter runs 1 to 9 across the cells, so the last cell gets "0" and the
                    ' input starts as the goal layout.
                    dgvInput.Rows(r).Cells(c).Value = If(counter <= 8, counter.ToString, "0")
                    counter += 1
                Next
            Next
        End If

    End Sub

    Private Sub LoadGoalState()
        For i = 0 To 8
            ' Flat index to cell, e.g. i = 5 goes to row 1, column 2.
            board(i \ 3, i Mod 3) = goalState(i)
        Next
        DrawBoard()
    End Sub

    Private Sub DrawBoard()
        ' Check if the pictureGrid is initialized
        If pictureGrid Is Nothing Then

            Return
        End If

        For row As Integer = 0 To 2
            For col As Integer = 0 To 2

                Dim value As Integer = board(row, col)
                Dim picBox As PictureBox = pictureGrid(row, col)
                ' The blank's bitmap gets no text, so the gray back color is what marks it.
                picBox.BackColor = If(value = 0, Color.LightGray, Color.White)

                Dim tileBitmap As New Bitmap(tileSize, tileSize)
                Using g As Graphics = Graphics.FromImage(tileBitmap)
                    If value <> 0 Then

                        Using sf As New StringFormat() With {
                            .Alignment = StringAlignment.Center,
                            .LineAlignment = StringAlignment.Center
                        }, tileFont As New Font("Segoe UI", 18, FontStyle.Bold)

                            g.DrawString(value.ToString(), tileFont, Brushes.Black, New RectangleF(0, 0, tileSize, tileSize), sf)
                        End Using
                    End If
                End Using

                ' The old tile bitmap is released once the new one is shown.
                Dim oldImage As Image = picBox.Image
                ' The new image is assigned before the old one is disposed, so the box never shows
                ' a disposed image.
                picBox.Image = tileBitmap
                If oldImage IsNot Nothing Then oldImage.Dispose()
            Next
        Next
    End Sub

    Private Sub btnShuffle_Click(sender As Object, e As EventArgs) Handles btnShuffle.Click

        ' Fisher–Yates shuffle of a copy of goalState. Layouts whose permutation parity differs
        ' from the goal cannot reach it, and Solve then ends with "No solution found."
        Dim list As New List(Of Integer)(goalState)
        Dim rand As New Random()
        For i As Integer = list.Count - 1 To 1 Step -1
            ' j is drawn from 0 to i inclusive, so an element may stay in place.
            Dim j As Integer = rand.Next(i + 1)
            Dim temp As Integer = list(i)
            list(i) = list(j)
            list(j) = temp
        Next
        For i As Integer = 0 To 8
            board(i \ 3, i Mod 3) = list(i)
        Next
        DrawBoard()
    End Sub

    Private Sub btnLoadInput_Click(sender As Object, e As EventArgs) Handles btnLoadInput.Click

        Dim seenValues As New HashSet(Of Integer)()
        Dim valid As Boolean = True

        For r As Integer = 0 To 2
            For c As Integer = 0 To 2
                ' Each cell is checked in row order, and the first failure shows a message and
                ' stops the scan.
                Dim valStr As String = dgvInput.Rows(r).Cells(c).Value.ToString().Trim()


                If String.IsNullOrEmpty(valStr) Then
                    MessageBox.Show($"Cell ({r + 1}, {c + 1}) is empty.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    valid = False
                    ' Exit For leaves only the column loop; the valid check after it leaves the
                    ' row loop.
                    Exit For
                End If


                ' Passing Nothing discards the parsed value; only whether the text parses matters
                ' here.
                If Not Integer.TryParse(valStr, Nothing) Then
                    MessageBox.Show($"Cell ({r + 1}, {c + 1}) must be a number.", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    valid = False
                    Exit For
                End If

                ' CInt succeeds here because TryParse has already accepted the text.
                Dim num As Integer = CInt(valStr)

                If num < 0 OrElse num > 8 Then
                    MessageBox.Show($"Number {num} is out of range (0–8).", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    valid = False
                    Exit For
                End If


                ' Nine cells in range 0–8 with no repeats must hold each of 0 to 8 exactly once.
                If seenValues.Contains(num) Then
                    MessageBox.Show($"Duplicate value {num} detected!", "Input Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    valid = False
                    Exit For
                End If

                seenValues.Add(num)
            Next

            If Not valid Then Exit For
        Next

        If valid Then
            For r As Integer = 0 To 2
                For c As Integer = 0 To 2
                    ' Reached only after all nine cells passed, so board is never left half
                    ' overwritten.
                    board(r, c) = CInt(dgvInput.Rows(r).Cells(c).Value)
                Next
            Next
            DrawBoard()
        End If

    End Sub

    Private Sub btnSolve_Click(sender As Object, e As EventArgs) Handles btnSolve.Click
        Solve()
    End Sub

    Private Function Heuristic(b As Integer(,)) As Integer
        ' Sum of Manhattan distances of tiles 1–8 to their goal cells, ignoring the blank; e.g.
        ' tile 8 at (0, 0) has goal (2, 1) and adds 2 + 1 = 3.
        Dim d = 0
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                Dim v = b(i, j)
                If v = 0 Then Continue For
                Dim tr = (v - 1) \ 3
                Dim tc = (v - 1) Mod 3
                d += Math.Abs(i - tr) + Math.Abs(j - tc)
            Next
        Next
        Return d
    End Function

    ''' <summary>
    ''' Produces a string such as "1,2,3,4,5,6,7,8,0," (trailing comma included), used as the
    ''' visited-set key and for the goal test.
    ''' </summary>
    Private Function Serialize(board As Integer(,)) As String
        Dim sb As New Text.StringBuilder()
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                sb.Append(board(i, j)).Append(",")
            Next
        Next
        Return sb.ToString()
    End Function

    Private Function SerializeGoal() As String
        ' The trailing comma makes this match Serialize's format exactly.
        Return String.Join(",", goalState) & ","
    End Function


    ''' <summary>
    ''' The search starts from board, the layout shown, whether Shuffle or Load Input put it there.
    ''' The board is overwritten only when the goal is reached.
    ''' </summary>
    Private Sub Solve()
        ' The copy keeps the field array out of the search states, so board changes only at the
        ' goal.
        Dim startBoard(2, 2) As Integer
        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                startBoard(i, j) = board(i, j)
            Next
        Next

        ' States are marked visited when enqueued, not when expanded, so each layout enters the
        ' queue at most once.
        Dim visited As New HashSet(Of String)()
        Dim queue As New List(Of PuzzleState)()
        Dim startState As New PuzzleState() With {
            .Board = startBoard,
            .Moves = New List(Of String)(),
            .Priority = Heuristic(startBoard)
        }

        queue.Add(startState)
        visited.Add(Serialize(startBoard))

        ' dr and dc give the neighbor of the blank whose tile slides into it, so the move name is
        ' the opposite way: the tile left of the blank (0, -1) moves Right.
        Dim directions As New List(Of Direction) From {
            New Direction(0, -1, "Right"),
            New Direction(-1, 0, "Down"),
            New Direction(0, 1, "Left"),
            New Direction(1, 0, "Up")
        }


        While queue.Count > 0
            ' Sorting the whole list each round makes index 0 the lowest-priority state, acting as
            ' a priority queue.
            queue.Sort(Function(a, b) a.Priority.CompareTo(b.Priority))
            Dim current = queue(0)
            queue.RemoveAt(0)


            ' The goal is tested when a state is taken from the queue, not when it is generated.
            If Serialize(current.Board) = SerializeGoal() Then
                txtSolution.Clear()
                If current.Moves.Count > 0 Then
                    txtSolution.Text = "Steps to solve:" & System.Environment.NewLine & String.Join(System.Environment.NewLine, current.Moves)
                Else
                    txtSolution.Text = "Puzzle is already solved."
                End If
                ' The search's array becomes the field; it now equals the goal layout.
                board = current.Board
                DrawBoard()
                Return
            End If


            ' -1 marks "not found yet"; the scan stops at the first 0.
            Dim zeroRow As Integer = -1
            Dim zeroCol As Integer = -1

            For i As Integer = 0 To 2
                For j As Integer = 0 To 2
                    If current.Board(i, j) = 0 Then
                        zeroRow = i
                        zeroCol = j
                        Exit For
                    End If
                Next
                If zeroRow <> -1 Then Exit For
            Next

            For Each dir As Direction In directions
                Dim newRow = zeroRow + dir.dr
                Dim newCol = zeroCol + dir.dc

                If newRow >= 0 AndAlso newRow < 3 AndAlso newCol >= 0 AndAlso newCol < 3 Then
                    Dim tileMoved = current.Board(newRow, newCol)
                    ' Clone copies the Integer array, so swapping the tile into the blank leaves
                    ' current.Board unchanged.
                    Dim newBoard = CType(current.Board.Clone(), Integer(,))
                    newBoard(zeroRow, zeroCol) = newBoard(newRow, newCol)
                    newBoard(newRow, newCol) = 0
                    Dim stateStr = Serialize(newBoard)

                    If Not visited.Contains(stateStr) Then
                        visited.Add(stateStr)
                        Dim newMoves As New List(Of String)(current.Moves)
                        ' E.g. "Move tile 6 Down" when tile 6 sat directly above the blank.
                        newMoves.Add(String.Format("Move tile {0} {1}", tileMoved, dir.move))
                        ' Priority is moves so far plus Heuristic; a child one move from the start
                        ' and already solved scores 1 + 0 = 1.
                        queue.Add(New PuzzleState() With {
                                 .Board = newBoard,
                                 .Moves = newMoves,
                                 .Priority = newMoves.Count + Heuristic(newBoard)
                             })
                    End If
                End If
            Next
        End While

        ' Reached only when every layout reachable from the start has been enqueued and expanded
        ' without meeting the goal.
        txtSolution.Text = "No solution found."
    End Sub

    Private Sub randomShuffleBtn_Click(sender As Object, e As EventArgs) Handles randomShuffleBtn.Click
        Dim list As List(Of Integer)
        Dim rand As New Random()
        ' Holds 0 to 8, the same values as goalState; this fills only dgvInput, and board changes
        ' only after Load Input.
        list = New List(Of Integer)(Enumerable.Range(0, 9))
        For i As Integer = list.Count - 1 To 1 Step -1

            Dim j As Integer = rand.Next(i + 1)


            Dim temp As Integer = list(i)
            list(i) = list(j)
            list(j) = temp
        Next
        Dim flattenedIndex As Integer = 0

        For i As Integer = 0 To 2
            For j As Integer = 0 To 2
                dgvInput.Rows(i).Cells(j).Value = list(flattenedIndex).ToString()
                flattenedIndex += 1
            Next
        Next
    End Sub

    ''' <summary>
    ''' A search node: the layout, the move descriptions from the start, and the sort key.
    ''' </summary>
    Private Class PuzzleState
        Public Property Board As Integer(,)
        Public Property Moves As List(Of String)
        Public Property Priority As Integer
    End Class

    ''' <summary>
    ''' One slide option: a row and column offset from the blank plus the word used in the move
    ''' text.
    ''' </summary>
    Private Class Direction
        Public Property dr As Integer
        Public Property dc As Integer
        Public Property move As String
        Public Sub New(dr As Integer, dc As Integer, move As String)
            Me.dr = dr
            Me.dc = dc
            Me.move = move
        End Sub
    End Class


End Class
