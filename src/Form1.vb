''' <summary>
''' Form1 runs the whole game: board state lives in the form's fields and every disc is drawn
''' into PictureBox1's bitmap. One board click plays a full turn, the player's move followed by the
''' computer's reply, a computer pass or the final result.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Board cells. The first index is the column and the second the row. Only 11 to 16 in each
    ''' index form the 6×6 board: 5 is empty, 1 is black, 2 is white. The margin of at least 5 on
    ''' each side lets every scan look 5 cells out without leaving the array (11 - 5 = 6, 16 + 5 =
    ''' 21, upper bound 27). Cells outside the board are never assigned, so they stay Nothing and
    ''' compare as 0, matching none of 1, 2 or 5.
    ''' </summary>
    Dim a(27, 27)
    ''' <summary>
    ''' Square weights for the computer's choice, indexed the same way as a. Only 11 to 16 are
    ''' filled.
    ''' </summary>
    Dim b(27, 27)
    ''' <summary>
    ''' Colour codes, 1 for black or 2 for white, set by Button2_Click. Both stay 0 until the first
    ''' start.
    ''' </summary>
    Dim computer, player As Integer
    ''' <summary>
    ''' Inside PictureBox1_Click, locals named tate and yoko hide these fields, so that handler
    ''' reads and writes only its own copies.
    ''' </summary>
    Dim tate As Integer
    Dim yoko As Integer
    ''' <summary>
    ''' Number of the player's discs, counted at the end of every turn.
    ''' </summary>
    Dim fin1 As Integer
    ''' <summary>
    ''' Number of the computer's discs, counted at the same point as fin1.
    ''' </summary>
    Dim fin2 As Integer
    ''' <summary>
    ''' Discs placed after the starting four: one per player move and one per computer move, the
    ''' computer's opening in Button2_Click included.
    ''' Button2_Click resets it to 0.
    ''' </summary>
    Dim count As Integer

    ''' <summary>
    ''' End stops the process at once, without running Dispose or any form closing handlers.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        End
    End Sub

    ''' <summary>
    ''' Starts or restarts a game: resets the board, draws it and chooses colours at random. This
    ''' must run before any board click means anything, because a, player and computer hold nothing
    ''' until here.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
      

        ' Font for the six row labels and six column labels drawn below. It must outlive every
        ' DrawString call, so it is disposed only at the end of this handler.
        Dim myFont As Font = New Font("ＭＳ ゴシック", 30)

        ' One Graphics object serves all drawing in this start, the computer's opening discs
        ' included. It draws on the bitmap rather than the screen, so nothing appears until the
        ' control repaints.
        Dim g As Graphics


        ' Drawing goes into the bitmap held in PictureBox1.Image, which the control paints again
        ' whenever the window is shown, restored or uncovered.
        If PictureBox1.Image Is Nothing Then
            ' The bitmap is created only on the first start, at the control's size at that moment.
            ' Later starts reuse it and paint over the old game, which is why the whole board area
            ' is filled green again below rather than only changed cells being cleared.
            PictureBox1.Image = New Bitmap(PictureBox1.Width, PictureBox1.Height)
        End If
        ' Graphics.FromImage needs the bitmap to exist, so it comes after the Nothing check.
        ' Drawing through g changes PictureBox1.Image in place.
        g = Graphics.FromImage(PictureBox1.Image)

        ' Loop counter for the grid lines only.
        Dim i As Integer

        ' A new game starts with no counted placements and an empty message box.
        count = 0
        ' Clears the previous game's result or pass message. One of the two colour messages below
        ' then fills the box.
        TextBox3.Text = ""

        ' Every board cell is set to 5 (empty) except the four starting discs. White sits on
        ' (13,13) and (14,14); black sits on (13,14) and (14,13). Only cells 11 to 16 are reset,
        ' so the outer cells keep their Nothing.
        a(11, 11) = 5
        ' Each cell is set by hand. The scans in PictureBox1_Click read these cells and expect
        ' every one of the 36 to hold 1, 2 or 5, and a finished game leaves them at 1 or 2, so
        ' none can be skipped.
        a(11, 12) = 5
        a(11, 13) = 5
        a(11, 14) = 5
        a(11, 15) = 5
        a(11, 16) = 5
        a(12, 11) = 5
        a(12, 12) = 5
        a(12, 13) = 5
        a(12, 14) = 5
        a(12, 15) = 5
        a(12, 16) = 5
        a(13, 11) = 5
        a(13, 12) = 5
        ' Starting white disc, column 13, row 13. The drawing at (310,310) below must match it.
        a(13, 13) = 2
        ' Starting black disc at column 13, row 14, drawn at x 310, y 410 below.
        a(13, 14) = 1
        a(13, 15) = 5
        a(13, 16) = 5
        a(14, 11) = 5
        a(14, 12) = 5
        ' Starting black disc at column 14, row 13, drawn at x 410, y 310.
        a(14, 13) = 1
        ' Starting white disc at column 14, row 14, drawn at x 410, y 410. Each colour's two discs
        ' lie on a diagonal, so the two discs of one side touch only at a corner.
        a(14, 14) = 2
        a(14, 15) = 5
        a(14, 16) = 5
        a(15, 11) = 5
        a(15, 12) = 5
        a(15, 13) = 5
        a(15, 14) = 5
        a(15, 15) = 5
        a(15, 16) = 5
        a(16, 11) = 5
        a(16, 12) = 5
        a(16, 13) = 5
        a(16, 14) = 5
        a(16, 15) = 5
        a(16, 16) = 5


        ' Corners weigh 30 because a corner disc can never be flipped. The three squares touching
        ' each corner weigh -12 or -15 because they can give the corner away. The table is
        ' symmetric in its two indices, so which index is the column does not change any weight.
        b(11, 11) = 30
        ' b(11, 12) and b(12, 11) are the edge squares beside corner (11,11), and b(12, 12) is its
        ' diagonal neighbour. Because the table is symmetric, every corner has the same pattern of
        ' -12, -12 and -15.
        b(11, 12) = -12
        ' The two middle squares of each edge weigh 0. That is the best value after the corners,
        ' and the computer's scan prefers the highest weight first.
        b(11, 13) = 0
        b(11, 14) = 0
        b(11, 15) = -12
        b(11, 16) = 30
        b(12, 11) = -12
        b(12, 12) = -15
        ' The ring just inside the edge weighs -3 where it borders the centre. The squares
        ' diagonal to a corner, such as (12,12), weigh -15, the lowest value in the table.
        b(12, 13) = -3
        b(12, 14) = -3
        b(12, 15) = -15
        b(12, 16) = -12
        b(13, 11) = 0
        b(13, 12) = -3
        ' The four centre squares hold the starting discs and are never set back to 5. The
        ' computer's scan tests only empty squares, so it never reads their -1.
        b(13, 13) = -1
        b(13, 14) = -1
        b(13, 15) = -3
        b(13, 16) = 0
        b(14, 11) = 0
        b(14, 12) = -3
        b(14, 13) = -1
        b(14, 14) = -1
        b(14, 15) = -3
        b(14, 16) = 0
        b(15, 11) = -12
        b(15, 12) = -15
        b(15, 13) = -3
        b(15, 14) = -3
        b(15, 15) = -15
        b(15, 16) = -12
        b(16, 11) = 30
        b(16, 12) = -12
        b(16, 13) = 0
        b(16, 14) = 0
        b(16, 15) = -12
        b(16, 16) = 30


        ' Seeds Rnd from the system timer, so the colour choice and the opening vary between
        ' games.
        Randomize()

        ' The board is the 600×600 square from (100,100). The cell with index c spans pixels (c -
        ' 11) * 100 + 100 to (c - 11) * 100 + 200 on its axis.
        g.FillRectangle(Brushes.Green, 100, 100, 600, 600)

        ' Vertical and horizontal lines are drawn every 100 pixels from 200 onward.
        For i = 1 To 7 Step 1
            ' Vertical line at x = 100 + i * 100, running the board's full height from y 100 to
            ' 700.
            g.DrawLine(Pens.Black, 100 + i * 100, 100, 100 + i * 100, 700)
            ' Horizontal line at y = 100 + i * 100, running the board's full width from x 100 to
            ' 700.
            g.DrawLine(Pens.Black, 100, 100 + i * 100, 700, 100 + i * 100)
        Next

        ' Row numbers 1 to 6 down the left side, centred on rows 11 to 16.
        g.DrawString("1", myFont, Brushes.Black, 30, 130)
        ' Row label n is drawn at y = 30 + n * 100, inside row index n + 10. The labels sit at x
        ' 30 in the 100-pixel left margin.
        g.DrawString("2", myFont, Brushes.Black, 30, 230)
        g.DrawString("3", myFont, Brushes.Black, 30, 330)
        g.DrawString("4", myFont, Brushes.Black, 30, 430)
        g.DrawString("5", myFont, Brushes.Black, 30, 530)
        g.DrawString("6", myFont, Brushes.Black, 30, 630)
        ' Column numbers 1 to 6 across the top, centred on columns 11 to 16.
        g.DrawString("1", myFont, Brushes.Black, 130, 30)
        g.DrawString("2", myFont, Brushes.Black, 230, 30)
        g.DrawString("3", myFont, Brushes.Black, 330, 30)
        g.DrawString("4", myFont, Brushes.Black, 430, 30)
        g.DrawString("5", myFont, Brushes.Black, 530, 30)
        g.DrawString("6", myFont, Brushes.Black, 630, 30)


        ' A disc is an 80-pixel circle set 10 pixels inside its cell. For example, (14,13) is
        ' drawn at x = (14 - 11) * 100 + 110 = 410 and y = (13 - 11) * 100 + 110 = 310.
        g.FillEllipse(Brushes.Black, 410, 310, 80, 80)
        ' Black disc on column 13, row 14, matching a(13, 14) = 1.
        g.FillEllipse(Brushes.Black, 310, 410, 80, 80)
        ' White disc on column 13, row 13, matching a(13, 13) = 2.
        g.FillEllipse(Brushes.White, 310, 310, 80, 80)
        ' White disc on column 14, row 14, matching a(14, 14) = 2.
        g.FillEllipse(Brushes.White, 410, 410, 80, 80)

        ' ten first holds the colour draw and is then reused for the computer's choice of opening
        ' move.
        Dim ten As Integer


        ' Int(Rnd() * 2) is 0 or 1 with equal chance, because Rnd() lies in [0,1).
        ten = CInt(Int(Rnd() * 2))


        ' The player takes black and moves first, so nothing more happens until the first board
        ' click.
        If ten = 1 Then
            ' The message tells the player they move first, as black.
            TextBox3.Text = "あなたは先手(黒)です。"
            ' player and computer always hold opposite codes, 1 and 2 in one order or the other.
            ' Every scan compares cells against these two fields, so they must be set before the
            ' first board click.
            player = 1
            computer = 2


        Else
            ' The computer takes black and moves first. This pause, and the ones before each
            ' opening disc, block the UI thread for their whole length, so the board is shown
            ' before it.
            PictureBox1.Refresh()
            ' A one-second block. The board is visible during the wait because Refresh paints at
            ' once, while Invalidate would only queue a paint.
            System.Threading.Thread.Sleep(1000)
            ' The message tells the player they move second, as white.
            TextBox3.Text = "あなたは後手(白)です。"
            ' Black moves first, so the computer's opening below is black's move and is written
            ' with code 1 directly.
            computer = 1
            player = 2
            ' Counts the opening disc. Every later move adds one more, so the total of 32 that
            ' ends the game includes this one.
            count = count + 1

            ' Picks one of 0 to 3. Each branch below is one of black's four legal first moves: it
            ' places a black disc and flips the single white disc it outflanks.
            ten = CInt(Int(Rnd() * 4))
            ' Each of the four values picks one branch. For example, ten = 3 comes from any Rnd()
            ' of 0.75 or more.
            If ten = 0 Then
                ' Black disc on (13,12), flipping the white disc on (13,13) between it and
                ' (13,14).
                a(13, 12) = 1
                ' The outflanked disc: (13,13) was white and becomes black, so black holds four
                ' discs and white holds one after this move.
                a(13, 13) = 1
                ' The two discs are drawn after this half-second wait, but only into the bitmap.
                ' They reach the screen when the Invalidate at the end of the handler lets the
                ' control repaint.
                System.Threading.Thread.Sleep(500)
                g.FillEllipse(Brushes.Black, 310, 210, 80, 80)
                g.FillEllipse(Brushes.Black, 310, 310, 80, 80)
            ElseIf ten = 1 Then
                ' Black disc on (12,13), flipping (13,13) against the black disc on (14,13).
                a(12, 13) = 1
                ' As in the first branch, (13,13) turns black, and white is left with only
                ' (14,14).
                a(13, 13) = 1
                System.Threading.Thread.Sleep(500)
                g.FillEllipse(Brushes.Black, 210, 310, 80, 80)
                g.FillEllipse(Brushes.Black, 310, 310, 80, 80)
            ElseIf ten = 2 Then
                ' Black disc on (15,14), flipping (14,14) against the black disc on (13,14).
                a(15, 14) = 1
                ' (14,14) turns black, and white is left with only (13,13).
                a(14, 14) = 1
                System.Threading.Thread.Sleep(500)
                g.FillEllipse(Brushes.Black, 510, 410, 80, 80)
                g.FillEllipse(Brushes.Black, 410, 410, 80, 80)
            ElseIf ten = 3 Then
                ' Black disc on (14,15), flipping (14,14) against the black disc on (14,13).
                a(14, 15) = 1
                ' (14,14) turns black; white keeps only (13,13).
                a(14, 14) = 1
                System.Threading.Thread.Sleep(500)
                g.FillEllipse(Brushes.Black, 410, 510, 80, 80)
                g.FillEllipse(Brushes.Black, 410, 410, 80, 80)
            End If
        End If
        ' Queues a repaint. In the player-first branch this is when the new board first reaches
        ' the screen; in the other branch it shows the opening discs drawn after the Refresh.
        PictureBox1.Invalidate()
        ' Frees only the drawing surface. The bitmap stays in PictureBox1.Image, and
        ' PictureBox1_Click draws on it again.
        g.Dispose()
        ' Frees the label font created at the start of the handler.
        myFont.Dispose()

    End Sub

    ''' <summary>
    ''' One full turn. The clicked square becomes the player's move if it outflanks at least one
    ''' computer disc. When no empty square would, any click on an empty square is the player's
    ''' pass. The computer then scans every empty square, picks its reply by weight and then by
    ''' discs flipped, and plays it. If it has no move, the handler reports a pass or the result
    ''' instead.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' In the board-wide loops, i is the row index and y holds the column.
        Dim i As Integer
        ' j is the clicked column index, 11 to 16, or 0 when the click fell on a grid line or off
        ' the board. Locals start at 0, and that 0 is what marks a miss.
        Dim j As Integer
        ' p is the run offset while the player's discs flip. In the pass check it is the distance
        ' walked along a direction.
        Dim p As Integer
        ' k is the clicked row index, 11 to 16, or 0 when the click missed every row.
        Dim k As Integer
        ' y is a column index in the board-wide loops. While the computer's discs flip it is the
        ' run offset instead.
        Dim y As Integer
        ' dx and dy first hold pixel offsets from the board's corner. In the pass check they hold
        ' direction steps of -1, 0 or 1.
        Dim dx As Integer
        Dim dy As Integer
        ' Column of the computer's chosen square, set in the selection loop. It stays 0 until that
        ' loop records a square.
        Dim tate As Integer
        ' Row of the computer's chosen square, set together with tate.
        Dim yoko As Integer
        ' Number of discs one candidate square would flip for the computer, summed over its eight
        ' directions.
        Dim hyouka As Integer
        ' Highest flip count seen so far among squares whose marked weight equals the final top
        ' weight.
        Dim saikyou As Integer
        ' Highest weight among the squares the scan found legal for the computer.
        Dim saikyou1 As Integer
        ' Per-click scratch tables, indexed like a. a1 holds the total discs each empty square
        ' would flip for the computer. b1 holds a square's weight only when that weight reached
        ' the running maximum during the scan. Being untyped, entries never written stay Nothing.
        Dim a1(27, 27)
        Dim b1(27, 27)
        ' bunsi is reused three times. It first counts the directions the player's move flipped,
        ' then the computer's legal (square, direction) pairs, and then it grows once per disc the
        ' computer flips.
        Dim bunsi As Integer
        ' True only when the click flipped nothing and the player has no legal square anywhere on
        ' the board.
        Dim pass As Boolean
        ' Cursor position in screen coordinates.
        Dim aa As Point
        ' The same point in form client coordinates.
        Dim bb As Point
        ' Drawing surface on the board bitmap. It is created only after the click passes the
        ' square check and is disposed at the end of the handler.
        Dim g As Graphics


        ' Cursor.Position is in screen coordinates; PointToClient turns it into form client
        ' coordinates. The PictureBox's own offset is removed next.
        aa = Cursor.Position
        ' The declared EventArgs carries no click location, so the handler reads where the cursor
        ' is now, which for a click is normally where the button was pressed.
        bb = Me.PointToClient(aa)

        ' 112 is the PictureBox left edge 12 plus the board margin 100; 111 is its top edge 11
        ' plus 100. So dx and dy are measured from the board's top-left corner. For example,
        ' client X 463 gives dx = 351, which lands in column 14.
        dx = bb.X - 112
        ' Row offset from the board's top edge. For example, client Y 260 gives dy = 149, which
        ' lands in row 12.
        dy = bb.Y - 111

        ' The bounds are strict, so dx exactly 0, 100, 200 and so on matches no branch. A click on
        ' a grid line or outside the board leaves j at its starting 0 and is rejected below.
        If 0 < dx And dx < 100 Then
            ' Column 11 covers dx from 1 to 99, and each later branch covers the next 99 pixels.
            j = 11
        ElseIf 100 < dx And dx < 200 Then
            j = 12
        ElseIf 200 < dx And dx < 300 Then
            j = 13
        ElseIf 300 < dx And dx < 400 Then
            j = 14
        ElseIf 400 < dx And dx < 500 Then
            j = 15
        ElseIf 500 < dx And dx < 600 Then
            j = 16
        End If


        ' Row index from dy, with the same strict bounds as the column.
        If 0 < dy And dy < 100 Then
            ' Row 11 covers dy from 1 to 99. A dy below 1 or above 599 leaves k at 0.
            k = 11
        ElseIf 100 < dy And dy < 200 Then
            k = 12
        ElseIf 200 < dy And dy < 300 Then
            k = 13
        ElseIf 300 < dy And dy < 400 Then
            k = 14
        ElseIf 400 < dy And dy < 500 Then
            k = 15
        ElseIf 500 < dy And dy < 600 Then
            k = 16
        End If

        ' Debug trace of the clicked cell indices.
        Trace.WriteLine(j & " " & k)

        ' A 0 index means the click fell on a grid line or off the board. A taken square is
        ' refused here too, before any scan can flip a disc.
        If j = 0 Or k = 0 Or a(j, k) <> 5 Then
            ' The message says a disc cannot be placed here.
            TextBox3.Text = "ここに置くことはできません。"
            ' Leaves before g is created, so this path leaves no Graphics open.
            Exit Sub
        End If
        ' Discs are drawn into the board bitmap that Button2_Click made.
        g = Graphics.FromImage(PictureBox1.Image)

        ' Clears any earlier message, such as a pass or a refused square, before this turn writes
        ' its own.
        TextBox3.Text = ""
        ' saikyou1 starts at -100, below the lowest weight of -15, so the first legal computer
        ' square is always recorded. saikyou starts at 0 because any legal square flips at least
        ' one disc.
        saikyou1 = -100
        saikyou = 0
        ' Counts the directions in which the player's move flips discs. It is 0 when the move is
        ' illegal.
        bunsi = 0

        ' Leftward scan from the clicked square. A move flips a run of 1 to 4 computer discs that
        ' ends on a player disc. On a 6-wide board at most 4 discs fit between two squares (12 to
        ' 15), so the nesting stops at an offset of 5.
        If a(j - 1, k) = computer Then
            ' Each deeper If demands one more computer disc, and the ElseIf at each depth accepts
            ' the run once the player's disc closes it. An empty square, a margin cell's Nothing
            ' or a missing closer ends the direction with nothing flipped.
            If a(j - 2, k) = computer Then
                If a(j - 3, k) = computer Then
                    If a(j - 4, k) = computer Then
                        ' A closer at offset 5 fits on the board only when j is 16 and the closer
                        ' sits in column 11. For any smaller j, j - 5 is a margin cell, which
                        ' never equals player.
                        If a(j - 5, k) = player Then
                            ' bunsi rises by one per direction, not per disc, so a move that flips
                            ' in two directions gives 2.
                            bunsi = bunsi + 1
                            ' Flips the 4 discs between the clicked square and the player disc at
                            ' offset 5, updating each cell and then redrawing it.
                            For p = 1 To 4 Step 1
                                ' Flips run outward from the clicked square. Each cell is set in a
                                ' before its disc is redrawn, so the array and the bitmap agree
                                ' when the loop ends.
                                a(j - p, k) = player
                                If player = 1 Then
                                    ' Pixel position of the p-th cell to the left. For example, j
                                    ' = 15 and p = 2 give x = (4 - 2) * 100 + 110 = 310, the disc
                                    ' spot of column 13.
                                    g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                                Else
                                    ' White disc for player code 2.
                                    g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j - 4, k) = player Then
                        ' Three computer discs closed at offset 4. For example, j = 15 with the
                        ' closer in column 11 flips columns 14, 13 and 12.
                        bunsi = bunsi + 1
                        For p = 1 To 3 Step 1
                            a(j - p, k) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j - 3, k) = player Then
                    ' Two computer discs closed at offset 3. For example, j = 16 with the player's
                    ' disc in column 13 flips columns 15 and 14.
                    bunsi = bunsi + 1
                    For p = 1 To 2 Step 1
                        a(j - p, k) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            ElseIf a(j - 2, k) = player Then
                ' One computer disc closed at offset 2. At the start, with the player as black,
                ' clicking (15,14) lands here: a(14,14) is white and a(13,14) black, so (14,14)
                ' flips and is redrawn at x = (4 - 1) * 100 + 110 = 410, y 410.
                bunsi = bunsi + 1
                For p = 1 To 1 Step 1
                    a(j - p, k) = player
                    If player = 1 Then
                        g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                    Else
                        g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                    End If
                Next
            End If
        End If

        ' Rightward scan, the same pattern with the column increasing.
        If a(j + 1, k) = computer Then
            ' Rightward offsets reach at most column 16 + 5 = 21, which is still inside the
            ' array's upper bound of 27.
            If a(j + 2, k) = computer Then
                If a(j + 3, k) = computer Then
                    If a(j + 4, k) = computer Then
                        ' Only j = 11 can complete this run, with the closer in column 16.
                        If a(j + 5, k) = player Then
                            bunsi = bunsi + 1
                            For p = 1 To 4 Step 1
                                a(j + p, k) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j + 4, k) = player Then
                        ' Three discs to the right closed at offset 4. For example, j = 12 with
                        ' the closer in column 16 flips columns 13, 14 and 15.
                        bunsi = bunsi + 1
                        For p = 1 To 3 Step 1
                            a(j + p, k) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j + 3, k) = player Then
                    bunsi = bunsi + 1
                    For p = 1 To 2 Step 1
                        a(j + p, k) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            ElseIf a(j + 2, k) = player Then
                ' At the start, with the player as black, clicking (12,13) lands here: a(13,13) is
                ' white and a(14,13) black, so (13,13) flips and is redrawn at x = (1 + 1) * 100 +
                ' 110 = 310, y 310.
                bunsi = bunsi + 1
                For p = 1 To 1 Step 1
                    a(j + p, k) = player
                    If player = 1 Then
                        g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                    Else
                        g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                    End If
                Next
            End If
        End If

        ' Upward scan: the row index decreases, which moves up the screen.
        If a(j, k - 1) = computer Then
            ' Upward runs change only the row, so the column term in the drawing stays (j - 11) *
            ' 100 + 110.
            If a(j, k - 2) = computer Then
                If a(j, k - 3) = computer Then
                    If a(j, k - 4) = computer Then
                        ' Only k = 16 can complete this run, with the closer in row 11.
                        If a(j, k - 5) = player Then
                            bunsi = bunsi + 1
                            For p = 1 To 4 Step 1
                                a(j, k - p) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j, k - 4) = player Then
                        bunsi = bunsi + 1
                        For p = 1 To 3 Step 1
                            a(j, k - p) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j, k - 3) = player Then
                    ' Two discs above, closed at offset 3. Of the eight directions, only this
                    ' branch traces each flipped cell's new value.
                    bunsi = bunsi + 1
                    For p = 1 To 2 Step 1
                        a(j, k - p) = player
                        ' Debug trace of each flipped cell's new value.
                        Trace.WriteLine(a(j, k - p))
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            ElseIf a(j, k - 2) = player Then
                ' At the start, with the player as black, clicking (14,15) lands here: a(14,14) is
                ' white and a(14,13) black, so (14,14) flips and is drawn at x 410, y = (4 - 1) *
                ' 100 + 110 = 410.
                bunsi = bunsi + 1
                For p = 1 To 1 Step 1
                    a(j, k - p) = player
                    If player = 1 Then
                        g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                    Else
                        g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                    End If
                Next
            End If
        End If




        ' Downward scan, with the row index increasing.
        If a(j, k + 1) = computer Then
            If a(j, k + 2) = computer Then
                If a(j, k + 3) = computer Then
                    If a(j, k + 4) = computer Then
                        ' Only k = 11 can complete this run, with the closer in row 16.
                        If a(j, k + 5) = player Then
                            bunsi = bunsi + 1
                            For p = 1 To 4 Step 1
                                a(j, k + p) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j, k + 4) = player Then
                        bunsi = bunsi + 1
                        For p = 1 To 3 Step 1
                            a(j, k + p) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j, k + 3) = player Then
                    bunsi = bunsi + 1
                    For p = 1 To 2 Step 1
                        a(j, k + p) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            ElseIf a(j, k + 2) = player Then
                ' At the start, with the player as black, clicking (13,12) lands here: (13,13) is
                ' white and (13,14) black, so (13,13) flips and is drawn at x 310, y = (1 + 1) *
                ' 100 + 110 = 310.
                bunsi = bunsi + 1
                For p = 1 To 1 Step 1
                    a(j, k + p) = player
                    If player = 1 Then
                        g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                    Else
                        g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                    End If
                Next
            End If
        End If

        ' Up-left diagonal: column and row both decrease.
        If a(j - 1, k - 1) = computer Then
            ' A diagonal step changes both indices by p, so a diagonal run stays on the board only
            ' as far as the nearer edge allows. From (13,13) going up-left, the farthest board
            ' cell is (11,11).
            If a(j - 2, k - 2) = computer Then
                If a(j - 3, k - 3) = computer Then
                    If a(j - 4, k - 4) = computer Then
                        ' A closer at diagonal offset 5 needs both indices to be 16, with the
                        ' closer at (11,11).
                        If a(j - 5, k - 5) = player Then
                            bunsi = bunsi + 1
                            For p = 1 To 4 Step 1
                                a(j - p, k - p) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j - 4, k - 4) = player Then
                        bunsi = bunsi + 1
                        For p = 1 To 3 Step 1
                            a(j - p, k - p) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j - 3, k - 3) = player Then
                    bunsi = bunsi + 1
                    For p = 1 To 2 Step 1
                        a(j - p, k - p) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            ElseIf a(j - 2, k - 2) = player Then
                ' After the computer opens on (15,14), a white player clicking (15,15) lands here:
                ' (14,14) is black and (13,13) white, so (14,14) flips and is drawn at x = (4 - 1)
                ' * 100 + 110 = 410, y 410.
                bunsi = bunsi + 1
                For p = 1 To 1 Step 1
                    a(j - p, k - p) = player
                    If player = 1 Then
                        g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                    Else
                        g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                    End If
                Next
            End If
        End If

        ' Up-right diagonal: the column increases while the row decreases.
        If a(j + 1, k - 1) = computer Then
            If a(j + 2, k - 2) = computer Then
                If a(j + 3, k - 3) = computer Then
                    If a(j + 4, k - 4) = computer Then
                        ' Only the square (11,16) can complete this run, with the closer at
                        ' (16,11).
                        If a(j + 5, k - 5) = player Then
                            bunsi = bunsi + 1
                            For p = 1 To 4 Step 1
                                a(j + p, k - p) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j + 4, k - 4) = player Then
                        bunsi = bunsi + 1
                        For p = 1 To 3 Step 1
                            a(j + p, k - p) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j + 3, k - 3) = player Then
                    bunsi = bunsi + 1
                    For p = 1 To 2 Step 1
                        a(j + p, k - p) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            ElseIf a(j + 2, k - 2) = player Then
                ' For example, from (12,15) a computer disc on (13,14) and a player disc on
                ' (14,13) flip (13,14), drawn at x = (1 + 1) * 100 + 110 = 310, y = (4 - 1) * 100
                ' + 110 = 410.
                bunsi = bunsi + 1
                For p = 1 To 1 Step 1
                    a(j + p, k - p) = player
                    If player = 1 Then
                        g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                    Else
                        g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                    End If
                Next
            End If
        End If

        ' Down-left diagonal: the column decreases while the row increases.
        If a(j - 1, k + 1) = computer Then
            If a(j - 2, k + 2) = computer Then
                If a(j - 3, k + 3) = computer Then
                    If a(j - 4, k + 4) = computer Then
                        ' Only the square (16,11) can complete this run, with the closer at
                        ' (11,16).
                        If a(j - 5, k + 5) = player Then
                            bunsi = bunsi + 1
                            For p = 1 To 4 Step 1
                                a(j - p, k + p) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j - 4, k + 4) = player Then
                        bunsi = bunsi + 1
                        For p = 1 To 3 Step 1
                            a(j - p, k + p) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j - 3, k + 3) = player Then
                    bunsi = bunsi + 1
                    For p = 1 To 2 Step 1
                        a(j - p, k + p) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            ElseIf a(j - 2, k + 2) = player Then
                ' For example, from (15,12) a computer disc on (14,13) and a player disc on
                ' (13,14) flip (14,13), drawn at x 410, y = (1 + 1) * 100 + 110 = 310.
                bunsi = bunsi + 1
                For p = 1 To 1 Step 1
                    a(j - p, k + p) = player
                    If player = 1 Then
                        g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                    Else
                        g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                    End If
                Next
            End If
        End If

        ' Down-right diagonal: column and row both increase.
        If a(j + 1, k + 1) = computer Then
            If a(j + 2, k + 2) = computer Then
                If a(j + 3, k + 3) = computer Then
                    If a(j + 4, k + 4) = computer Then
                        ' Only the square (11,11) can complete this run, with the closer at
                        ' (16,16).
                        If a(j + 5, k + 5) = player Then
                            bunsi = bunsi + 1
                            For p = 1 To 4 Step 1
                                a(j + p, k + p) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j + 4, k + 4) = player Then
                        bunsi = bunsi + 1
                        For p = 1 To 3 Step 1
                            a(j + p, k + p) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j + 3, k + 3) = player Then
                    bunsi = bunsi + 1
                    For p = 1 To 2 Step 1
                        a(j + p, k + p) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            ElseIf a(j + 2, k + 2) = player Then
                ' After the computer opens on (13,12), a white player clicking (12,12) lands here:
                ' (13,13) is black and (14,14) white, so (13,13) flips and is drawn at x 310, y
                ' 310.
                bunsi = bunsi + 1
                For p = 1 To 1 Step 1
                    a(j + p, k + p) = player
                    If player = 1 Then
                        g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                    Else
                        g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                    End If
                Next
            End If
        End If

        ' A click that flips nothing is the player's pass when no empty square outflanks a run of
        ' computer discs in any direction. dx and dy are reused here as the step of a direction
        ' and p as the distance along it.
        pass = False
        ' The whole board is checked only when the clicked square flipped nothing. A legal move
        ' skips this check.
        If bunsi = 0 Then
            ' Assumes a pass until some empty square proves that the player has a move.
            pass = True
            ' y is the column and i the row, as in a(y, i).
            For y = 11 To 16 Step 1
                For i = 11 To 16 Step 1
                    ' The pair (dx, dy) covers all nine steps. The step (0, 0) finds nothing,
                    ' because the loop test would need a(y, i) to be 5 and equal to computer at
                    ' once.
                    For dx = -1 To 1 Step 1
                        For dy = -1 To 1 Step 1
                            ' The walk starts one step out from the square.
                            p = 1
                            ' Walks over computer discs while the start square is empty. It stops
                            ' at the first cell that is not a computer disc, at the latest on a
                            ' margin cell, which holds Nothing and lies inside the array. And
                            ' evaluates both sides, so the neighbour is read even when the start
                            ' square is taken.
                            Do While a(y, i) = 5 And a(y + p * dx, i + p * dy) = computer
                                p = p + 1
                            Loop
                            ' p > 1 means at least one computer disc was passed, and a player disc
                            ' right after the run makes the square a legal move. For example, an
                            ' empty (12,13), the computer on (13,13) and the player on (14,13)
                            ' with step (1, 0) end at p = 2 and clear the pass.
                            If p > 1 And a(y + p * dx, i + p * dy) = player Then
                                pass = False
                            End If
                        Next
                    Next
                Next
            Next
        End If

        ' The rest of the turn runs only when some direction flipped, or when the player passes.
        ' Otherwise the final Else reports an invalid square and the computer does not move.
        If bunsi > 0 Or pass Then
            ' The same eight scans again. Any direction that flipped in the scans above now starts
            ' with a player disc next to the clicked square, so it does not match a second time.
            If a(j - 1, k) = computer Then
                ' Leftward repeat of the first leftward scan. Unlike the first scans it leaves
                ' bunsi alone, so the count tested below is still the first scans' count.
                If a(j - 2, k) = computer Then
                    If a(j - 3, k) = computer Then
                        If a(j - 4, k) = computer Then
                            If a(j - 5, k) = player Then
                                For p = 1 To 4 Step 1
                                    a(j - p, k) = player
                                    If player = 1 Then
                                        g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                                    End If
                                Next
                            End If
                        ElseIf a(j - 4, k) = player Then
                            For p = 1 To 3 Step 1
                                a(j - p, k) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j - 3, k) = player Then
                        For p = 1 To 2 Step 1
                            a(j - p, k) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j - 2, k) = player Then
                    For p = 1 To 1 Step 1
                        a(j - p, k) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            End If

            ' Rightward repeat, using the same offsets and drawing as the first rightward scan.
            If a(j + 1, k) = computer Then
                If a(j + 2, k) = computer Then
                    If a(j + 3, k) = computer Then
                        If a(j + 4, k) = computer Then
                            If a(j + 5, k) = player Then
                                For p = 1 To 4 Step 1
                                    a(j + p, k) = player
                                    If player = 1 Then
                                        g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                                    End If
                                Next
                            End If
                        ElseIf a(j + 4, k) = player Then
                            For p = 1 To 3 Step 1
                                a(j + p, k) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j + 3, k) = player Then
                        For p = 1 To 2 Step 1
                            a(j + p, k) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j + 2, k) = player Then
                    For p = 1 To 1 Step 1
                        a(j + p, k) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            End If

            ' Upward repeat, including the same trace in its two-disc branch.
            If a(j, k - 1) = computer Then
                If a(j, k - 2) = computer Then
                    If a(j, k - 3) = computer Then
                        If a(j, k - 4) = computer Then
                            If a(j, k - 5) = player Then
                                For p = 1 To 4 Step 1
                                    a(j, k - p) = player
                                    If player = 1 Then
                                        g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                    End If
                                Next
                            End If
                        ElseIf a(j, k - 4) = player Then
                            For p = 1 To 3 Step 1
                                a(j, k - p) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j, k - 3) = player Then
                        For p = 1 To 2 Step 1
                            a(j, k - p) = player
                            ' Debug trace of each flipped cell's new value.
                            Trace.WriteLine(a(j, k - p))
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j, k - 2) = player Then
                    For p = 1 To 1 Step 1
                        a(j, k - p) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            End If

            ' Downward repeat of the first downward scan.
            If a(j, k + 1) = computer Then
                If a(j, k + 2) = computer Then
                    If a(j, k + 3) = computer Then
                        If a(j, k + 4) = computer Then
                            If a(j, k + 5) = player Then
                                For p = 1 To 4 Step 1
                                    a(j, k + p) = player
                                    If player = 1 Then
                                        g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                    End If
                                Next
                            End If
                        ElseIf a(j, k + 4) = player Then
                            For p = 1 To 3 Step 1
                                a(j, k + p) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j, k + 3) = player Then
                        For p = 1 To 2 Step 1
                            a(j, k + p) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j, k + 2) = player Then
                    For p = 1 To 1 Step 1
                        a(j, k + p) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            End If

            ' Up-left diagonal repeat.
            If a(j - 1, k - 1) = computer Then
                If a(j - 2, k - 2) = computer Then
                    If a(j - 3, k - 3) = computer Then
                        If a(j - 4, k - 4) = computer Then
                            If a(j - 5, k - 5) = player Then
                                For p = 1 To 4 Step 1
                                    a(j - p, k - p) = player
                                    If player = 1 Then
                                        g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                    End If
                                Next
                            End If
                        ElseIf a(j - 4, k - 4) = player Then
                            For p = 1 To 3 Step 1
                                a(j - p, k - p) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j - 3, k - 3) = player Then
                        For p = 1 To 2 Step 1
                            a(j - p, k - p) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j - 2, k - 2) = player Then
                    For p = 1 To 1 Step 1
                        a(j - p, k - p) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            End If

            ' Up-right diagonal repeat.
            If a(j + 1, k - 1) = computer Then
                If a(j + 2, k - 2) = computer Then
                    If a(j + 3, k - 3) = computer Then
                        If a(j + 4, k - 4) = computer Then
                            If a(j + 5, k - 5) = player Then
                                For p = 1 To 4 Step 1
                                    a(j + p, k - p) = player
                                    If player = 1 Then
                                        g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                    End If
                                Next
                            End If
                        ElseIf a(j + 4, k - 4) = player Then
                            For p = 1 To 3 Step 1
                                a(j + p, k - p) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j + 3, k - 3) = player Then
                        For p = 1 To 2 Step 1
                            a(j + p, k - p) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j + 2, k - 2) = player Then
                    For p = 1 To 1 Step 1
                        a(j + p, k - p) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) - p) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            End If

            ' Down-left diagonal repeat.
            If a(j - 1, k + 1) = computer Then
                If a(j - 2, k + 2) = computer Then
                    If a(j - 3, k + 3) = computer Then
                        If a(j - 4, k + 4) = computer Then
                            If a(j - 5, k + 5) = player Then
                                For p = 1 To 4 Step 1
                                    a(j - p, k + p) = player
                                    If player = 1 Then
                                        g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                    End If
                                Next
                            End If
                        ElseIf a(j - 4, k + 4) = player Then
                            For p = 1 To 3 Step 1
                                a(j - p, k + p) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j - 3, k + 3) = player Then
                        For p = 1 To 2 Step 1
                            a(j - p, k + p) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j - 2, k + 2) = player Then
                    For p = 1 To 1 Step 1
                        a(j - p, k + p) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, ((j - 11) - p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            End If

            ' Down-right diagonal repeat. After it, the player's disc is placed.
            If a(j + 1, k + 1) = computer Then
                If a(j + 2, k + 2) = computer Then
                    If a(j + 3, k + 3) = computer Then
                        If a(j + 4, k + 4) = computer Then
                            If a(j + 5, k + 5) = player Then
                                For p = 1 To 4 Step 1
                                    a(j + p, k + p) = player
                                    If player = 1 Then
                                        g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                    End If
                                Next
                            End If
                        ElseIf a(j + 4, k + 4) = player Then
                            For p = 1 To 3 Step 1
                                a(j + p, k + p) = player
                                If player = 1 Then
                                    g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                                End If
                            Next
                        End If
                    ElseIf a(j + 3, k + 3) = player Then
                        For p = 1 To 2 Step 1
                            a(j + p, k + p) = player
                            If player = 1 Then
                                g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                            End If
                        Next
                    End If
                ElseIf a(j + 2, k + 2) = player Then
                    For p = 1 To 1 Step 1
                        a(j + p, k + p) = player
                        If player = 1 Then
                            g.FillEllipse(Brushes.Black, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                        Else
                            g.FillEllipse(Brushes.White, ((j - 11) + p) * 100 + 110, ((k - 11) + p) * 100 + 110, 80, 80)
                        End If
                    Next
                End If
            End If

            ' Places the player's disc only after all flips. The move counts toward the 32
            ' placements that fill the board.
            If bunsi > 0 Then
                ' Counts the player's placement. A pass adds nothing, because no disc goes down.
                count = count + 1

                ' The square was confirmed to be 5 at the start and no flip touches it, so this
                ' never overwrites a disc.
                a(j, k) = player
                If player = 1 Then
                    g.FillEllipse(Brushes.Black, (j - 11) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                Else
                    g.FillEllipse(Brushes.White, (j - 11) * 100 + 110, (k - 11) * 100 + 110, 80, 80)
                End If
            Else
                ' The message marks the player's pass. It stays on screen after the computer
                ' replies, because the later branches write the box only at the end of the game or
                ' on a computer pass.
                TextBox3.Text = "パス...(player)"
            End If

            ' Debug dump of the board after the player's move: one trace line per screen row,
            ' columns left to right.
            Trace.WriteLine("player入力時")
            ' In this loop y is the row and i the column, so a(i, y) prints one screen row from
            ' left to right.
            For y = 11 To 16 Step 1
                For i = 11 To 16 Step 1
                    Trace.Write(a(i, y))
                Next
                Trace.WriteLine("")
            Next

            ' A one-second pause between the player's move and the computer's reply. The UI thread
            ' is blocked throughout, so the player's move is shown before it.
            PictureBox1.Refresh()
            ' The player's flips and disc are visible during this wait because Refresh painted
            ' them at once. Invalidate alone would wait until the handler returned, after this
            ' sleep and after the computer's move.
            System.Threading.Thread.Sleep(1000)

            ' bunsi now counts the computer's legal (square, direction) pairs on the board left by
            ' the player's move. 0 means the computer must pass.
            bunsi = 0
            ' Here y is the column index and i the row index, the same order as j and k above. The
            ' scan runs down each column in turn, from column 11 to 16.
            For y = 11 To 16 Step 1
                ' i is the row, so each column is scanned top to bottom. This order decides ties
                ' in the selection loop below.
                For i = 11 To 16 Step 1
                    ' hyouka totals the discs this square would flip across all eight directions.
                    hyouka = 0
                    ' Only empty squares can be moves. Occupied squares keep Nothing in a1 and b1.
                    If a(y, i) = 5 Then
                        ' The same run pattern as the player's scans with the roles swapped: a run
                        ' of player discs ending on a computer disc.
                        If a(y - 1, i) = player Then
                            ' Leftward from the candidate square, with the colours swapped: player
                            ' discs must run from y - 1 and be closed by a computer disc.
                            If a(y - 2, i) = player Then
                                If a(y - 3, i) = player Then
                                    If a(y - 4, i) = player Then
                                        ' Only candidate column 16 can complete this run, with the
                                        ' computer's disc in column 11.
                                        If a(y - 5, i) = computer Then
                                            ' One count per legal direction, so a square that is
                                            ' legal in three directions adds 3.
                                            bunsi = bunsi + 1
                                            ' Adds 4, 3, 2 or 1 according to the run length, which
                                            ' is the number of discs this direction would flip.
                                            hyouka = hyouka + 4
                                            ' Keeps the highest weight among legal squares in
                                            ' saikyou1, and marks this square in b1. Because the
                                            ' test is <=, every square tying the current maximum
                                            ' is marked. Squares marked before the maximum rose
                                            ' keep their lower value and no longer match it.
                                            If saikyou1 <= b(y, i) Then
                                                ' For example, if the scan has so far seen a legal
                                                ' square of weight -12, saikyou1 is -12. A corner of
                                                ' weight 30 then raises it to 30, and a later -3
                                                ' square fails this test and is not marked.
                                                saikyou1 = b(y, i)
                                                ' Marks the square with its own weight so that the
                                                ' selection loop can compare it with saikyou1.
                                                b1(y, i) = b(y, i)
                                            End If
                                        End If
                                    ElseIf a(y - 4, i) = computer Then
                                        ' Three player discs closed by the computer's disc at
                                        ' offset 4.
                                        bunsi = bunsi + 1
                                        ' Three flips from this direction.
                                        hyouka = hyouka + 3
                                        If saikyou1 <= b(y, i) Then
                                            saikyou1 = b(y, i)
                                            b1(y, i) = b(y, i)
                                        End If
                                    End If
                                ElseIf a(y - 3, i) = computer Then
                                    bunsi = bunsi + 1
                                    ' Two flips: player discs on y - 1 and y - 2, and the
                                    ' computer's disc on y - 3.
                                    hyouka = hyouka + 2
                                    If saikyou1 <= b(y, i) Then
                                        saikyou1 = b(y, i)
                                        b1(y, i) = b(y, i)
                                    End If
                                End If
                            ElseIf a(y - 2, i) = computer Then
                                bunsi = bunsi + 1
                                ' One flip: a single player disc between this square and the
                                ' computer's disc.
                                hyouka = hyouka + 1
                                If saikyou1 <= b(y, i) Then
                                    saikyou1 = b(y, i)
                                    b1(y, i) = b(y, i)
                                End If
                            End If
                        End If

                        ' Rightward from the candidate square.
                        If a(y + 1, i) = player Then
                            ' Rightward from the candidate square: player discs from y + 1 closed
                            ' by a computer disc.
                            If a(y + 2, i) = player Then
                                If a(y + 3, i) = player Then
                                    If a(y + 4, i) = player Then
                                        ' Only candidate column 11 can complete this run, with the
                                        ' closer in column 16.
                                        If a(y + 5, i) = computer Then
                                            bunsi = bunsi + 1
                                            hyouka = hyouka + 4
                                            If saikyou1 <= b(y, i) Then
                                                saikyou1 = b(y, i)
                                                b1(y, i) = b(y, i)
                                            End If
                                        End If
                                    ElseIf a(y + 4, i) = computer Then
                                        ' For example, candidate column 12 with player discs in
                                        ' columns 13, 14 and 15 and the computer in column 16 adds
                                        ' 3.
                                        bunsi = bunsi + 1
                                        hyouka = hyouka + 3
                                        If saikyou1 <= b(y, i) Then
                                            saikyou1 = b(y, i)
                                            b1(y, i) = b(y, i)
                                        End If
                                    End If
                                ElseIf a(y + 3, i) = computer Then
                                    bunsi = bunsi + 1
                                    hyouka = hyouka + 2
                                    If saikyou1 <= b(y, i) Then
                                        saikyou1 = b(y, i)
                                        b1(y, i) = b(y, i)
                                    End If
                                End If
                            ElseIf a(y + 2, i) = computer Then
                                ' For example, candidate (12,13) with the player on (13,13) and
                                ' the computer on (14,13) adds 1.
                                bunsi = bunsi + 1
                                hyouka = hyouka + 1
                                If saikyou1 <= b(y, i) Then
                                    saikyou1 = b(y, i)
                                    b1(y, i) = b(y, i)
                                End If
                            End If
                        End If

                        ' Upward from the candidate square.
                        If a(y, i - 1) = player Then
                            ' Upward from the candidate square: only the row index changes.
                            If a(y, i - 2) = player Then
                                If a(y, i - 3) = player Then
                                    If a(y, i - 4) = player Then
                                        If a(y, i - 5) = computer Then
                                            bunsi = bunsi + 1
                                            hyouka = hyouka + 4
                                            If saikyou1 <= b(y, i) Then
                                                saikyou1 = b(y, i)
                                                b1(y, i) = b(y, i)
                                            End If
                                        End If
                                    ElseIf a(y, i - 4) = computer Then
                                        bunsi = bunsi + 1
                                        hyouka = hyouka + 3
                                        If saikyou1 <= b(y, i) Then
                                            saikyou1 = b(y, i)
                                            b1(y, i) = b(y, i)
                                        End If
                                    End If
                                ElseIf a(y, i - 3) = computer Then
                                    bunsi = bunsi + 1
                                    hyouka = hyouka + 2
                                    If saikyou1 <= b(y, i) Then
                                        saikyou1 = b(y, i)
                                        b1(y, i) = b(y, i)
                                    End If
                                End If
                            ElseIf a(y, i - 2) = computer Then
                                ' For example, candidate (14,15) with the player on (14,14) and
                                ' the computer on (14,13) adds 1.
                                bunsi = bunsi + 1
                                hyouka = hyouka + 1
                                If saikyou1 <= b(y, i) Then
                                    saikyou1 = b(y, i)
                                    b1(y, i) = b(y, i)
                                End If
                            End If
                        End If

                        ' Downward from the candidate square.
                        If a(y, i + 1) = player Then
                            ' Downward: player discs from row i + 1, closed by a computer disc.
                            If a(y, i + 2) = player Then
                                If a(y, i + 3) = player Then
                                    If a(y, i + 4) = player Then
                                        If a(y, i + 5) = computer Then
                                            bunsi = bunsi + 1
                                            hyouka = hyouka + 4
                                            If saikyou1 <= b(y, i) Then
                                                saikyou1 = b(y, i)
                                                b1(y, i) = b(y, i)
                                            End If
                                        End If
                                    ElseIf a(y, i + 4) = computer Then
                                        bunsi = bunsi + 1
                                        hyouka = hyouka + 3
                                        If saikyou1 <= b(y, i) Then
                                            saikyou1 = b(y, i)
                                            b1(y, i) = b(y, i)
                                        End If
                                    End If
                                ElseIf a(y, i + 3) = computer Then
                                    bunsi = bunsi + 1
                                    hyouka = hyouka + 2
                                    If saikyou1 <= b(y, i) Then
                                        saikyou1 = b(y, i)
                                        b1(y, i) = b(y, i)
                                    End If
                                End If
                            ElseIf a(y, i + 2) = computer Then
                                ' For example, candidate (13,12) with the player on (13,13) and
                                ' the computer on (13,14) adds 1.
                                bunsi = bunsi + 1
                                hyouka = hyouka + 1
                                If saikyou1 <= b(y, i) Then
                                    saikyou1 = b(y, i)
                                    b1(y, i) = b(y, i)
                                End If
                            End If
                        End If

                        ' Up-left diagonal from the candidate square.
                        If a(y - 1, i - 1) = player Then
                            ' Along this diagonal both indices fall by the same step.
                            If a(y - 2, i - 2) = player Then
                                If a(y - 3, i - 3) = player Then
                                    If a(y - 4, i - 4) = player Then
                                        If a(y - 5, i - 5) = computer Then
                                            bunsi = bunsi + 1
                                            hyouka = hyouka + 4
                                            If saikyou1 <= b(y, i) Then
                                                saikyou1 = b(y, i)
                                                b1(y, i) = b(y, i)
                                            End If
                                        End If
                                    ElseIf a(y - 4, i - 4) = computer Then
                                        bunsi = bunsi + 1
                                        hyouka = hyouka + 3
                                        If saikyou1 <= b(y, i) Then
                                            saikyou1 = b(y, i)
                                            b1(y, i) = b(y, i)
                                        End If
                                    End If
                                ElseIf a(y - 3, i - 3) = computer Then
                                    bunsi = bunsi + 1
                                    hyouka = hyouka + 2
                                    If saikyou1 <= b(y, i) Then
                                        saikyou1 = b(y, i)
                                        b1(y, i) = b(y, i)
                                    End If
                                End If
                            ElseIf a(y - 2, i - 2) = computer Then
                                ' For example, candidate (15,15) with the player on (14,14) and
                                ' the computer on (13,13) adds 1.
                                bunsi = bunsi + 1
                                hyouka = hyouka + 1
                                If saikyou1 <= b(y, i) Then
                                    saikyou1 = b(y, i)
                                    b1(y, i) = b(y, i)
                                End If
                            End If
                        End If

                        ' Up-right diagonal from the candidate square.
                        If a(y + 1, i - 1) = player Then
                            ' Along this diagonal the column rises while the row falls.
                            If a(y + 2, i - 2) = player Then
                                If a(y + 3, i - 3) = player Then
                                    If a(y + 4, i - 4) = player Then
                                        If a(y + 5, i - 5) = computer Then
                                            bunsi = bunsi + 1
                                            hyouka = hyouka + 4
                                            If saikyou1 <= b(y, i) Then
                                                saikyou1 = b(y, i)
                                                b1(y, i) = b(y, i)
                                            End If
                                        End If
                                    ElseIf a(y + 4, i - 4) = computer Then
                                        bunsi = bunsi + 1
                                        hyouka = hyouka + 3
                                        If saikyou1 <= b(y, i) Then
                                            saikyou1 = b(y, i)
                                            b1(y, i) = b(y, i)
                                        End If
                                    End If
                                ElseIf a(y + 3, i - 3) = computer Then
                                    bunsi = bunsi + 1
                                    hyouka = hyouka + 2
                                    If saikyou1 <= b(y, i) Then
                                        saikyou1 = b(y, i)
                                        b1(y, i) = b(y, i)
                                    End If
                                End If
                            ElseIf a(y + 2, i - 2) = computer Then
                                ' For example, candidate (12,15) with the player on (13,14) and
                                ' the computer on (14,13) adds 1.
                                bunsi = bunsi + 1
                                hyouka = hyouka + 1
                                If saikyou1 <= b(y, i) Then
                                    saikyou1 = b(y, i)
                                    b1(y, i) = b(y, i)
                                End If
                            End If
                        End If

                        ' Down-left diagonal from the candidate square.
                        If a(y - 1, i + 1) = player Then
                            ' Along this diagonal the column falls while the row rises.
                            If a(y - 2, i + 2) = player Then
                                If a(y - 3, i + 3) = player Then
                                    If a(y - 4, i + 4) = player Then
                                        If a(y - 5, i + 5) = computer Then
                                            bunsi = bunsi + 1
                                            hyouka = hyouka + 4
                                            If saikyou1 <= b(y, i) Then
                                                saikyou1 = b(y, i)
                                                b1(y, i) = b(y, i)
                                            End If
                                        End If
                                    ElseIf a(y - 4, i + 4) = computer Then
                                        bunsi = bunsi + 1
                                        hyouka = hyouka + 3
                                        If saikyou1 <= b(y, i) Then
                                            saikyou1 = b(y, i)
                                            b1(y, i) = b(y, i)
                                        End If
                                    End If
                                ElseIf a(y - 3, i + 3) = computer Then
                                    bunsi = bunsi + 1
                                    hyouka = hyouka + 2
                                    If saikyou1 <= b(y, i) Then
                                        saikyou1 = b(y, i)
                                        b1(y, i) = b(y, i)
                                    End If
                                End If
                            ElseIf a(y - 2, i + 2) = computer Then
                                ' For example, candidate (15,12) with the player on (14,13) and
                                ' the computer on (13,14) adds 1.
                                bunsi = bunsi + 1
                                hyouka = hyouka + 1
                                If saikyou1 <= b(y, i) Then
                                    saikyou1 = b(y, i)
                                    b1(y, i) = b(y, i)
                                End If
                            End If
                        End If

                        ' Down-right diagonal from the candidate square.
                        If a(y + 1, i + 1) = player Then
                            ' Along this diagonal both indices rise.
                            If a(y + 2, i + 2) = player Then
                                If a(y + 3, i + 3) = player Then
                                    If a(y + 4, i + 4) = player Then
                                        If a(y + 5, i + 5) = computer Then
                                            bunsi = bunsi + 1
                                            hyouka = hyouka + 4
                                            If saikyou1 <= b(y, i) Then
                                                saikyou1 = b(y, i)
                                                b1(y, i) = b(y, i)
                                            End If
                                        End If
                                    ElseIf a(y + 4, i + 4) = computer Then
                                        bunsi = bunsi + 1
                                        hyouka = hyouka + 3
                                        If saikyou1 <= b(y, i) Then
                                            saikyou1 = b(y, i)
                                            b1(y, i) = b(y, i)
                                        End If
                                    End If
                                ElseIf a(y + 3, i + 3) = computer Then
                                    bunsi = bunsi + 1
                                    hyouka = hyouka + 2
                                    If saikyou1 <= b(y, i) Then
                                        saikyou1 = b(y, i)
                                        b1(y, i) = b(y, i)
                                    End If
                                End If
                            ElseIf a(y + 2, i + 2) = computer Then
                                ' For example, candidate (12,12) with the player on (13,13) and
                                ' the computer on (14,14) adds 1. Together with a rightward run of
                                ' 2, the square's total would be 3.
                                bunsi = bunsi + 1
                                hyouka = hyouka + 1
                                If saikyou1 <= b(y, i) Then
                                    saikyou1 = b(y, i)
                                    b1(y, i) = b(y, i)
                                End If
                            End If
                        End If

                        ' Total discs flipped by playing here. For example, a run of 2 in one
                        ' direction and 1 in another gives 3. An empty square with no legal
                        ' direction gets 0.
                        a1(y, i) = hyouka
                    End If
                Next
            Next

            ' The weight decides first and the flip count only breaks ties between squares of that
            ' top weight. Because the test is <=, a later square in scan order wins an equal flip
            ' count. For example, a weight 0 square flipping 1 beats a weight -3 square flipping
            ' 3, because saikyou1 ends at 0.
            For y = 11 To 16 Step 1
                ' Same order as the scan: column by column, and top to bottom within each column.
                For i = 11 To 16 Step 1
                    ' Keeps only squares whose marked weight equals the top weight. Squares marked
                    ' earlier with a lower weight fail here.
                    If b1(y, i) = saikyou1 Then
                        ' A tie in flip count goes to the later square in scan order. For example,
                        ' if the two corners (11,16) and (16,11) both weigh 30 and flip 2, (16,11)
                        ' comes later in column-major order and is chosen.
                        If saikyou <= a1(y, i) Then
                            ' Raises the best flip count, so any later square needs at least this
                            ' many to replace the choice.
                            saikyou = a1(y, i)
                            ' Traces each new best flip count.
                            Trace.WriteLine(saikyou)
                            ' Column of the current choice.
                            tate = y
                            ' Row of the current choice. The last update in the loop is the square
                            ' that gets played.
                            yoko = i
                        End If
                    End If
                Next
            Next
            ' Debug trace of the chosen column and row.
            Trace.WriteLine(tate & yoko)

            ' The computer has a legal move and plays it at (tate, yoko).
            If bunsi > 0 Then
                ' Counts the computer's placement toward the 32 that fill the board.
                count = count + 1

                ' The computer's flips use the same eight-direction pattern with the colours
                ' swapped. y is reused here as the run offset, because the square scan is finished
                ' with it.
                If a(tate - 1, yoko) = player Then
                    ' Leftward flips from the chosen square: player discs starting at tate - 1
                    ' become computer discs when a computer disc closes the run.
                    If a(tate - 2, yoko) = player Then
                        If a(tate - 3, yoko) = player Then
                            If a(tate - 4, yoko) = player Then
                                ' Only tate = 16, with a computer disc in column 11, reaches this
                                ' branch.
                                If a(tate - 5, yoko) = computer Then
                                    For y = 1 To 4 Step 1
                                        ' bunsi grows once per flipped disc here. Afterwards it is
                                        ' only compared with 0, so the exact total has no other
                                        ' effect.
                                        bunsi = bunsi + 1
                                        ' Each flipped cell is set before its disc is drawn, the
                                        ' same order as the player's flips.
                                        a(tate - y, yoko) = computer

                                        ' computer is 1 or 2, so the Else draws white.
                                        If computer = 1 Then
                                            ' The row term subtracts 0, so the disc stays in the
                                            ' chosen row while the column steps left by y. For
                                            ' example, tate = 15 and y = 1 give x = (4 - 1) * 100
                                            ' + 110 = 410.
                                            g.FillEllipse(Brushes.Black, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                                        Else
                                            g.FillEllipse(Brushes.White, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                                        End If

                                    Next
                                End If
                            ElseIf a(tate - 4, yoko) = computer Then
                                ' Three player discs closed by a computer disc at offset 4, so
                                ' columns tate - 1 to tate - 3 flip.
                                For y = 1 To 3 Step 1
                                    bunsi = bunsi + 1
                                    a(tate - y, yoko) = computer

                                    If computer = 1 Then
                                        g.FillEllipse(Brushes.Black, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                                    End If

                                Next
                            End If
                        ElseIf a(tate - 3, yoko) = computer Then
                            ' For example, the chosen square (15,13) with the player on (14,13)
                            ' and (13,13) and the computer on (12,13) flips both player discs,
                            ' drawn at x 410 and 310, y 310.
                            For y = 1 To 2 Step 1
                                bunsi = bunsi + 1
                                a(tate - y, yoko) = computer

                                If computer = 1 Then
                                    g.FillEllipse(Brushes.Black, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                                End If

                            Next
                        End If
                    ElseIf a(tate - 2, yoko) = computer Then
                        ' A single player disc between the chosen square and a computer disc.
                        For y = 1 To 1 Step 1
                            bunsi = bunsi + 1
                            a(tate - y, yoko) = computer

                            If computer = 1 Then
                                g.FillEllipse(Brushes.Black, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                            End If

                        Next
                    End If
                End If

                ' Rightward flips from the chosen square.
                If a(tate + 1, yoko) = player Then
                    ' Rightward flips from the chosen square.
                    If a(tate + 2, yoko) = player Then
                        If a(tate + 3, yoko) = player Then
                            If a(tate + 4, yoko) = player Then
                                If a(tate + 5, yoko) = computer Then
                                    For y = 1 To 4 Step 1
                                        bunsi = bunsi + 1
                                        a(tate + y, yoko) = computer

                                        If computer = 1 Then
                                            g.FillEllipse(Brushes.Black, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                                        Else
                                            g.FillEllipse(Brushes.White, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                                        End If

                                    Next
                                End If
                            ElseIf a(tate + 4, yoko) = computer Then
                                ' For example, tate = 12 with player discs in columns 13, 14 and
                                ' 15 and a computer disc in column 16 flips those three.
                                For y = 1 To 3 Step 1
                                    bunsi = bunsi + 1
                                    a(tate + y, yoko) = computer

                                    If computer = 1 Then
                                        g.FillEllipse(Brushes.Black, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                                    End If

                                Next
                            End If
                        ElseIf a(tate + 3, yoko) = computer Then
                            For y = 1 To 2 Step 1
                                bunsi = bunsi + 1
                                a(tate + y, yoko) = computer

                                If computer = 1 Then
                                    g.FillEllipse(Brushes.Black, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                                End If

                            Next
                        End If
                    ElseIf a(tate + 2, yoko) = computer Then
                        ' For example, the chosen square (12,13) with the player on (13,13) and
                        ' the computer on (14,13) flips (13,13), drawn at x = (1 + 1) * 100 + 110
                        ' = 310.
                        For y = 1 To 1 Step 1
                            bunsi = bunsi + 1
                            a(tate + y, yoko) = computer

                            If computer = 1 Then
                                g.FillEllipse(Brushes.Black, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - 0) * 100 + 110, 80, 80)
                            End If

                        Next
                    End If
                End If


                ' Upward flips from the chosen square.
                If a(tate, yoko - 1) = player Then
                    ' Upward flips: the column term subtracts 0 and the row steps up by y.
                    If a(tate, yoko - 2) = player Then
                        If a(tate, yoko - 3) = player Then
                            If a(tate, yoko - 4) = player Then
                                If a(tate, yoko - 5) = computer Then
                                    For y = 1 To 4 Step 1
                                        bunsi = bunsi + 1
                                        a(tate, yoko - y) = computer

                                        If computer = 1 Then
                                            ' For example, yoko = 15 and y = 1 give a vertical
                                            ' pixel position of (4 - 1) * 100 + 110 = 410, one row
                                            ' above the chosen square.
                                            g.FillEllipse(Brushes.Black, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                        Else
                                            g.FillEllipse(Brushes.White, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                        End If

                                    Next
                                End If
                            ElseIf a(tate, yoko - 4) = computer Then
                                For y = 1 To 3 Step 1
                                    bunsi = bunsi + 1
                                    a(tate, yoko - y) = computer

                                    If computer = 1 Then
                                        g.FillEllipse(Brushes.Black, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                    End If

                                Next
                            End If
                        ElseIf a(tate, yoko - 3) = computer Then
                            For y = 1 To 2 Step 1
                                bunsi = bunsi + 1
                                a(tate, yoko - y) = computer

                                If computer = 1 Then
                                    g.FillEllipse(Brushes.Black, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                End If

                            Next
                        End If
                    ElseIf a(tate, yoko - 2) = computer Then
                        ' A single player disc directly above, closed by a computer disc two rows
                        ' up.
                        For y = 1 To 1 Step 1
                            bunsi = bunsi + 1
                            a(tate, yoko - y) = computer

                            If computer = 1 Then
                                g.FillEllipse(Brushes.Black, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                            End If

                        Next
                    End If
                End If

                ' Downward flips from the chosen square.
                If a(tate, yoko + 1) = player Then
                    ' Downward flips: the row index rises by y.
                    If a(tate, yoko + 2) = player Then
                        If a(tate, yoko + 3) = player Then
                            If a(tate, yoko + 4) = player Then
                                If a(tate, yoko + 5) = computer Then
                                    For y = 1 To 4 Step 1
                                        bunsi = bunsi + 1
                                        a(tate, yoko + y) = computer

                                        If computer = 1 Then
                                            g.FillEllipse(Brushes.Black, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                        Else
                                            g.FillEllipse(Brushes.White, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                        End If

                                    Next
                                End If
                            ElseIf a(tate, yoko + 4) = computer Then
                                For y = 1 To 3 Step 1
                                    bunsi = bunsi + 1
                                    a(tate, yoko + y) = computer

                                    If computer = 1 Then
                                        g.FillEllipse(Brushes.Black, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                    End If

                                Next
                            End If
                        ElseIf a(tate, yoko + 3) = computer Then
                            For y = 1 To 2 Step 1
                                bunsi = bunsi + 1
                                a(tate, yoko + y) = computer

                                If computer = 1 Then
                                    g.FillEllipse(Brushes.Black, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                End If

                            Next
                        End If
                    ElseIf a(tate, yoko + 2) = computer Then
                        ' For example, the chosen square (13,12) with the player on (13,13) and
                        ' the computer on (13,14) flips (13,13).
                        For y = 1 To 1 Step 1
                            bunsi = bunsi + 1
                            a(tate, yoko + y) = computer

                            If computer = 1 Then
                                g.FillEllipse(Brushes.Black, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((tate - 11) - 0) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                            End If

                        Next
                    End If
                End If

                ' Up-left diagonal flips.
                If a(tate - 1, yoko - 1) = player Then
                    ' Up-left diagonal flips: both indices fall by y.
                    If a(tate - 2, yoko - 2) = player Then
                        If a(tate - 3, yoko - 3) = player Then
                            If a(tate - 4, yoko - 4) = player Then
                                If a(tate - 5, yoko - 5) = computer Then
                                    For y = 1 To 4 Step 1
                                        bunsi = bunsi + 1
                                        a(tate - y, yoko - y) = computer

                                        If computer = 1 Then
                                            g.FillEllipse(Brushes.Black, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                        Else
                                            g.FillEllipse(Brushes.White, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                        End If

                                    Next
                                End If
                            ElseIf a(tate - 4, yoko - 4) = computer Then
                                For y = 1 To 3 Step 1
                                    bunsi = bunsi + 1
                                    a(tate - y, yoko - y) = computer

                                    If computer = 1 Then
                                        g.FillEllipse(Brushes.Black, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                    End If

                                Next
                            End If
                        ElseIf a(tate - 3, yoko - 3) = computer Then
                            For y = 1 To 2 Step 1
                                bunsi = bunsi + 1
                                a(tate - y, yoko - y) = computer

                                If computer = 1 Then
                                    g.FillEllipse(Brushes.Black, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                End If

                            Next
                        End If
                    ElseIf a(tate - 2, yoko - 2) = computer Then
                        ' For example, the chosen square (15,15) with the player on (14,14) and
                        ' the computer on (13,13) flips (14,14), drawn at x 410, y 410.
                        For y = 1 To 1 Step 1
                            bunsi = bunsi + 1
                            a(tate - y, yoko - y) = computer

                            If computer = 1 Then
                                g.FillEllipse(Brushes.Black, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((tate - 11) - y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                            End If

                        Next
                    End If
                End If

                ' Up-right diagonal flips.
                If a(tate + 1, yoko - 1) = player Then
                    ' Up-right diagonal flips: the column rises while the row falls.
                    If a(tate + 2, yoko - 2) = player Then
                        If a(tate + 3, yoko - 3) = player Then
                            If a(tate + 4, yoko - 4) = player Then
                                If a(tate + 5, yoko - 5) = computer Then
                                    For y = 1 To 4 Step 1
                                        bunsi = bunsi + 1
                                        a(tate + y, yoko - y) = computer

                                        If computer = 1 Then
                                            g.FillEllipse(Brushes.Black, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                        Else
                                            g.FillEllipse(Brushes.White, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                        End If

                                    Next
                                End If
                            ElseIf a(tate + 4, yoko - 4) = computer Then
                                For y = 1 To 3 Step 1
                                    bunsi = bunsi + 1
                                    a(tate + y, yoko - y) = computer

                                    If computer = 1 Then
                                        g.FillEllipse(Brushes.Black, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                    End If

                                Next
                            End If
                        ElseIf a(tate + 3, yoko - 3) = computer Then
                            For y = 1 To 2 Step 1
                                bunsi = bunsi + 1
                                a(tate + y, yoko - y) = computer

                                If computer = 1 Then
                                    g.FillEllipse(Brushes.Black, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                                End If

                            Next
                        End If
                    ElseIf a(tate + 2, yoko - 2) = computer Then
                        ' For example, the chosen square (12,15) with the player on (13,14) and
                        ' the computer on (14,13) flips (13,14), drawn at x 310, y 410.
                        For y = 1 To 1 Step 1
                            bunsi = bunsi + 1
                            a(tate + y, yoko - y) = computer

                            If computer = 1 Then
                                g.FillEllipse(Brushes.Black, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((tate - 11) + y) * 100 + 110, ((yoko - 11) - y) * 100 + 110, 80, 80)
                            End If

                        Next
                    End If
                End If

                ' Down-left diagonal flips.
                If a(tate - 1, yoko + 1) = player Then
                    ' Down-left diagonal flips: the column falls while the row rises.
                    If a(tate - 2, yoko + 2) = player Then
                        If a(tate - 3, yoko + 3) = player Then
                            If a(tate - 4, yoko + 4) = player Then
                                If a(tate - 5, yoko + 5) = computer Then
                                    For y = 1 To 4 Step 1
                                        bunsi = bunsi + 1
                                        a(tate - y, yoko + y) = computer

                                        If computer = 1 Then
                                            g.FillEllipse(Brushes.Black, ((tate - 11) - y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                        Else
                                            g.FillEllipse(Brushes.White, ((tate - 11) - y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                        End If

                                    Next
                                End If
                            ElseIf a(tate - 4, yoko + 4) = computer Then
                                For y = 1 To 3 Step 1
                                    bunsi = bunsi + 1
                                    a(tate - y, yoko + y) = computer

                                    If computer = 1 Then
                                        g.FillEllipse(Brushes.Black, ((tate - 11) - y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((tate - 11) - y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                    End If

                                Next
                            End If
                        ElseIf a(tate - 3, yoko + 3) = computer Then
                            For y = 1 To 2 Step 1
                                bunsi = bunsi + 1
                                a(tate - y, yoko + y) = computer

                                If computer = 1 Then
                                    g.FillEllipse(Brushes.Black, ((tate - 11) - y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((tate - 11) - y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                End If

                            Next
                        End If
                    ElseIf a(tate - 2, yoko + 2) = computer Then
                        ' For example, the chosen square (15,12) with the player on (14,13) and
                        ' the computer on (13,14) flips (14,13), drawn at x 410, y 310.
                        For y = 1 To 1 Step 1
                            bunsi = bunsi + 1
                            a(tate - y, yoko + y) = computer

                            If computer = 1 Then
                                g.FillEllipse(Brushes.Black, ((tate - 11) - y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((tate - 11) - y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                            End If

                        Next
                    End If
                End If

                ' Down-right diagonal flips.
                If a(tate + 1, yoko + 1) = player Then
                    ' Down-right diagonal flips: both indices rise.
                    If a(tate + 2, yoko + 2) = player Then
                        If a(tate + 3, yoko + 3) = player Then
                            If a(tate + 4, yoko + 4) = player Then
                                If a(tate + 5, yoko + 5) = computer Then
                                    For y = 1 To 4 Step 1
                                        bunsi = bunsi + 1
                                        a(tate + y, yoko + y) = computer

                                        If computer = 1 Then
                                            g.FillEllipse(Brushes.Black, ((tate - 11) + y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                        Else
                                            g.FillEllipse(Brushes.White, ((tate - 11) + y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                        End If

                                    Next
                                End If
                            ElseIf a(tate + 4, yoko + 4) = computer Then
                                For y = 1 To 3 Step 1
                                    bunsi = bunsi + 1
                                    a(tate + y, yoko + y) = computer

                                    If computer = 1 Then
                                        g.FillEllipse(Brushes.Black, ((tate - 11) + y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                    Else
                                        g.FillEllipse(Brushes.White, ((tate - 11) + y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                    End If

                                Next
                            End If
                        ElseIf a(tate + 3, yoko + 3) = computer Then
                            For y = 1 To 2 Step 1
                                bunsi = bunsi + 1
                                a(tate + y, yoko + y) = computer

                                If computer = 1 Then
                                    g.FillEllipse(Brushes.Black, ((tate - 11) + y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                Else
                                    g.FillEllipse(Brushes.White, ((tate - 11) + y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                                End If

                            Next
                        End If
                    ElseIf a(tate + 2, yoko + 2) = computer Then
                        ' For example, the chosen square (12,12) with the player on (13,13) and
                        ' the computer on (14,14) flips (13,13), drawn at x 310, y 310.
                        For y = 1 To 1 Step 1
                            bunsi = bunsi + 1
                            a(tate + y, yoko + y) = computer

                            If computer = 1 Then
                                g.FillEllipse(Brushes.Black, ((tate - 11) + y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                            Else
                                g.FillEllipse(Brushes.White, ((tate - 11) + y) * 100 + 110, ((yoko - 11) + y) * 100 + 110, 80, 80)
                            End If

                        Next
                    End If
                End If

                ' Places the computer's disc on the chosen square after its flips.
                a(tate, yoko) = computer
                ' Disc for the chosen square itself, set 10 pixels inside its cell. For (16,11)
                ' that is x 610, y 110.
                If computer = 1 Then
                    g.FillEllipse(Brushes.Black, (tate - 11) * 100 + 110, (yoko - 11) * 100 + 110, 80, 80)
                Else
                    g.FillEllipse(Brushes.White, (tate - 11) * 100 + 110, (yoko - 11) * 100 + 110, 80, 80)
                End If


                ' Debug dump of the board after the computer's move, one trace line per screen
                ' row.
                For y = 11 To 16 Step 1
                    For i = 11 To 16 Step 1
                        Trace.Write(a(i, y))
                    Next
                    Trace.WriteLine("")
                Next
                ' A blank trace line separates this dump from the next turn's output.
                Trace.WriteLine("")
            End If
            ' Whether or not the computer moved, count each side's discs to decide between the
            ' end of the game, a computer pass and the next turn.
            fin1 = 0
            fin2 = 0
            ' Counts the player's discs over all 36 squares. Here y is the column and i the row,
            ' though the order does not matter for a count.
            For y = 11 To 16 Step 1
                For i = 11 To 16 Step 1
                    If a(y, i) = player Then
                        fin1 = fin1 + 1
                    End If
                Next
            Next

            ' A second pass counts the computer's discs in the same way.
            For y = 11 To 16 Step 1
                For i = 11 To 16 Step 1
                    If a(y, i) = computer Then
                        fin2 = fin2 + 1
                    End If
                Next
            Next

            ' 32 counted placements fill the 36 squares beyond the 4 starting discs. The game
            ' also ends when the player passed and the computer has no move either.
            If count = 32 Or pass And bunsi = 0 Then
                ' Reached when count is 32 or both sides passed. And binds tighter than Or, so the
                ' test reads count = 32 Or (pass And bunsi = 0). Empty squares count for neither
                ' side; for example, 20 discs against 16 is a player win.
                If fin1 > fin2 Then
                    ' The message says the player wins.
                    TextBox3.Text = "あなたの勝ちです。"
                ElseIf fin1 = fin2 Then
                    ' The message says the game is a draw.
                    TextBox3.Text = "引き分けです。"
                Else
                    ' The message says the computer wins.
                    TextBox3.Text = "コンピューターの勝ちです。"
                End If
            Else
                ' The board is not full. If one side has no discs left, the game is over and
                ' the other side wins.
                If fin1 = 0 Then
                    ' With no player discs left, the computer wins even though empty squares
                    ' remain.
                    TextBox3.Text = "コンピューターの勝ちです。"
                ElseIf fin2 = 0 Then
                    ' With no computer discs left, the player wins.
                    TextBox3.Text = "あなたの勝ちです。"
                ElseIf bunsi = 0 Then
                    ' Otherwise, with no move of its own, the computer passes. The board keeps
                    ' the player's last move, and the next click is the player's next move.
                    TextBox3.Text = "パス...(computer)"
                End If
            End If

        Else
            ' Reached when no direction flipped but the player has a move elsewhere. The computer
            ' does not move.
            TextBox3.Text = "ここに置くことはできません。"
        End If
        ' Queues a repaint for whatever was drawn after the Refresh: the computer's flips and
        ' disc, or nothing new when the square was refused.
        PictureBox1.Invalidate()
        ' Frees the Graphics created after the square check. The bitmap it drew on stays in
        ' PictureBox1.Image for the next click.
        g.Dispose()

    End Sub

End Class
