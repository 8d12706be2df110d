''' <summary>
''' Drives the real Form1 as the program runs it: the form is shown, its own handlers are called by
''' reflection, and a board click first puts the mouse on the board. A board is written as six rows,
''' top to bottom, of six cell codes from column 1 to 6: 1 black, 2 white, 5 empty.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance of the test class for each Fact, so every test gets a freshly
    ''' constructed Form1, and Dispose releases that form afterwards.
    ''' </summary>
    Private ReadOnly form As New オセロプログラム.Form1()

    Public Sub New()
        ' Showing the form and pumping messages once lets it load and lay out, so its controls
        ' have real sizes and screen positions before any handler is called.
        form.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    Private Function Field(name As String) As FieldInfo
        Return GetType(オセロプログラム.Form1).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic)
    End Function

    ''' <summary>
    ''' Calls a private handler directly, passing the form as the sender and empty args, just as the
    ''' wired event would.
    ''' </summary>
    Private Sub Handle(name As String)
        GetType(オセロプログラム.Form1).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {form, EventArgs.Empty})
    End Sub

    Private Function Message() As String
        Return form.Controls("TextBox3").Text
    End Function

    ''' <summary>
    ''' The board sits at indices 11 to 16 of a, with the first index the column and the second the
    ''' row. The loop puts rows outside and columns inside, so a(12, 11) becomes the second
    ''' character of the first row.
    ''' </summary>
    Private Function Board() As String
        Dim a = Field("a").GetValue(form)
        Dim rows As New List(Of String)
        For r = 11 To 16
            Dim row = ""
            For c = 11 To 16
                ' A cell that holds no value adds empty text, which is why a board never started
                ' reads "/////".
                row &= a(c, r)
            Next
            rows.Add(row)
        Next
        Return String.Join("/", rows)
    End Function

    ''' <summary>Clicks PictureBox1 at (x, y) in its own coordinates.</summary>
    Private Sub ClickAt(x As Integer, y As Integer)
        ' The click handler takes its position from the mouse, so the cursor is moved first to the
        ' screen point that matches pixel (x, y) of the box.
        Cursor.Position = form.Controls("PictureBox1").PointToScreen(New Point(x, y))
        Handle("PictureBox1_Click")
    End Sub

    ''' <summary>Clicks the middle of the cell in column c and row r, both 1 to 6.</summary>
    Private Sub ClickCell(c As Integer, r As Integer)
        ' Cells are 100 pixels square, with column and row 1 starting at pixel 100, so cell (3, 2)
        ' is clicked at (350, 250).
        ClickAt(c * 100 + 50, r * 100 + 50)
    End Sub

    ''' <summary>Starts a game with 最初から, then makes the player black on the given board.</summary>
    Private Sub StartAsBlack(rows As String, Optional placed As Integer = 0)
        Handle("Button2_Click")
        ' Button2 deals the colours itself, so they are overwritten here to make the player black.
        Field("player").SetValue(form, 1)
        Field("computer").SetValue(form, 2)
        Field("count").SetValue(form, placed)
        Dim a = Field("a").GetValue(form)
        Dim cells = rows.Split("/"c)
        For r = 0 To 5
            For c = 0 To 5
                ' Each character is one cell code and must be a digit, or CInt throws.
                a(c + 11, r + 11) = CInt(cells(r)(c).ToString())
            Next
        Next
    End Sub

    ''' <summary>
    ''' The usual opening: white on the top-left and bottom-right of the centre square.
    ''' </summary>
    Private Const Opening = "555555/555555/552155/551255/555555/555555"

    <Fact>
    Public Sub StartResetsTheBoardAndDealsOppositeColours()
        Dim seen As New List(Of Integer)
        Do While seen.Count < 2
            ' Spoils a corner before each start, so the assertions prove that the start resets the
            ' board.
            Field("a").GetValue(form)(11, 11) = 2
            Handle("Button2_Click")
            Dim player = Field("player").GetValue(form)
            ' 3 - player gives the other colour: 3 - 1 = 2 and 3 - 2 = 1.
            Assert.Equal(3 - player, Field("computer").GetValue(form))
            If player = 1 Then
                Assert.Equal("あなたは先手(黒)です。", Message())
                Assert.Equal(Opening, Board())
            Else
                Assert.Equal("あなたは後手(白)です。", Message())
                ' As white, the player starts after the computer's first move, so count is 1 and
                ' one of the four opening moves has flipped one white disc.
                Assert.Equal(1, Field("count").GetValue(form))
                Assert.Contains(Board(), {
                    "555555/551555/551155/551255/555555/555555",
                    "555555/555555/511155/551255/555555/555555",
                    "555555/555555/552155/551115/555555/555555",
                    "555555/555555/552155/551155/555155/555555"})
            End If
            If Not seen.Contains(player) Then seen.Add(player)
        Loop
    End Sub

    <Fact>
    Public Sub LegalClickFlipsEveryOutflankedRunAndTheComputerReplies()
        StartAsBlack("522221/225555/551555/555555/555555/555555")
        ' Black flips all of row 1 and the diagonal disc at (2,2). White replies at (3,2) and
        ' takes (2,2) back, so count goes from 0 to 2.
        ClickCell(1, 1)
        Assert.Equal("111111/222555/551555/555555/555555/555555", Board())
        Assert.Equal(2, Field("count").GetValue(form))
        Assert.Equal("", Message())
    End Sub

    <Fact>
    Public Sub RefusedClickLeavesTheBoardAndTheComputerStill()
        StartAsBlack(Opening)
        ' No click lands on a square that outflanks white, so each is refused and the computer
        ' stays still.
        ClickAt(200, 150)
        Assert.Equal("ここに置くことはできません。", Message())
        ClickAt(50, 150)
        Assert.Equal("ここに置くことはできません。", Message())
        ClickCell(1, 1)
        Assert.Equal("ここに置くことはできません。", Message())
        Assert.Equal(Opening, Board())
        Assert.Equal(0, Field("count").GetValue(form))
    End Sub

    <Fact>
    Public Sub ASideWithNoMovePassesAndTheGameEndsWhenNeitherHasOne()
        StartAsBlack("521555/555555/555555/555555/555555/555552")
        ' After black takes (2,1), the lone white at (6,6) has no move, so white passes. The next
        ' click finds no move for black either, and black wins 3 to 1.
        ClickCell(1, 1)
        Assert.Equal("パス...(computer)", Message())
        Assert.Equal("111555/555555/555555/555555/555555/555552", Board())
        ClickCell(4, 4)
        Assert.Equal("あなたの勝ちです。", Message())
        Assert.Equal("111555/555555/555555/555555/555555/555552", Board())
        StartAsBlack("211555/555555/555555/555555/555555/555551")
        ' Black has no move anywhere, so the click reports a pass and white plays (4,1).
        ClickCell(6, 5)
        Assert.Equal("パス...(player)", Message())
        Assert.Equal("222255/555555/555555/555555/555555/555551", Board())
    End Sub

    <Fact>
    Public Sub RepaintShowsTheBoardAsPlayed()
        Do
            Handle("Button2_Click")
        Loop Until Field("player").GetValue(form) = 1
        ClickCell(3, 2)
        Dim box = form.Controls("PictureBox1")
        Dim shot As New Bitmap(box.Width, box.Height)
        box.DrawToBitmap(shot, New Rectangle(0, 0, box.Width, box.Height))
        Dim colours = New Dictionary(Of Integer, Color) From {{1, Color.Black}, {2, Color.White}, {5, Color.Green}}
        Dim a = Field("a").GetValue(form)
        For r = 1 To 6
            For c = 1 To 6
                ' Each cell centre must show its code's colour, with green for an empty cell.
                Assert.Equal(colours(a(c + 10, r + 10)).ToArgb(), shot.GetPixel(c * 100 + 50, r * 100 + 50).ToArgb())
            Next
        Next
    End Sub

    <Fact>
    Public Sub PlayerWinsByTakingTheLastDiscsInAllEightDirections()
        StartAsBlack("151515/522255/125215/522255/151525/555551")
        ' Every white disc lies between (3,3) and a black disc, so none is left.
        ClickCell(3, 3)
        Assert.Equal("151515/511155/111115/511155/151515/555551", Board())
        Assert.Equal("あなたの勝ちです。", Message())
    End Sub

    <Fact>
    Public Sub ComputerChoosesByWeightThenByFlips()
        StartAsBlack("511255/555555/521115/255155/155525/555555")
        ClickCell(6, 6)
        ' White answers at the corner (1,1), flipping (2,1) and (3,1).
        Assert.Equal("222255/555555/521115/255155/155515/555551", Board())
    End Sub

    <Fact>
    Public Sub RefusedClickOnATakenSquareOrBeforeTheFirstStartChangesNothing()
        ClickCell(2, 2)
        Assert.Equal("ここに置くことはできません。", Message())
        Assert.Equal("/////", Board())
        StartAsBlack("121555/555555/552155/551255/555555/555555")
        ClickCell(3, 1)
        Assert.Equal("ここに置くことはできません。", Message())
        Assert.Equal("121555/555555/552155/551255/555555/555555", Board())
    End Sub

    <Fact>
    Public Sub ResultShowsRightAfterTheComputersMoveEndsTheGame()
        StartAsBlack("521111/111111/111111/111111/111111/111215", 30)
        ' White's reply at (6,6) fills the board, and the result shows without another click.
        ClickCell(1, 1)
        Assert.Equal("111111/111111/111111/111111/111111/111222", Board())
        Assert.Equal("あなたの勝ちです。", Message())
        StartAsBlack("252525/511155/215225/511555/252515/555552")
        ' The computer's reply leaves no black disc.
        ClickCell(4, 4)
        Assert.Equal("252525/522255/222225/522255/252525/555552", Board())
        Assert.Equal("コンピューターの勝ちです。", Message())
    End Sub

    <Fact>
    Public Sub FullBoardIsJudgedAgainstEighteenDiscs()
        StartAsBlack("521111/111111/111222/222222/222222/222222", 31)
        ' Black fills the last square: 15 to 21 here, then 18 to 18 below, which is a draw.
        ClickCell(1, 1)
        Assert.Equal("コンピューターの勝ちです。", Message())
        StartAsBlack("521111/111111/111111/222222/222222/222222", 31)
        ClickCell(1, 1)
        Assert.Equal("引き分けです。", Message())
    End Sub
End Class
