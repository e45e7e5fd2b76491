<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives Form1 as the program does. Each test runs in its own temporary working directory, where
''' the form's c:\ file names land.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    Private ReadOnly f As New Form1
    Private ReadOnly OldDir As String = Directory.GetCurrentDirectory()
    Private ReadOnly WorkDir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly Shown As New List(Of String)

    Public Sub New()
        Directory.CreateDirectory(WorkDir)
        Directory.SetCurrentDirectory(WorkDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        f.Dispose()
        Directory.SetCurrentDirectory(OldDir)
        Directory.Delete(WorkDir, True)
    End Sub

    ''' <summary>Closes each message box the form opens, keeping its text; onBox runs first, while it is open.</summary>
    Private Function AnswerBoxes(Optional onBox As Action = Nothing) As Timer
        Dim t As New Timer With {.Interval = 10}
        AddHandler t.Tick, Sub()
                               For Each box In Application.OpenForms.Cast(Of Form)().Where(Function(o) o IsNot f).ToList()
                                   Shown.Add(CStr(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box)))
                                   If onBox IsNot Nothing Then onBox()
                                   box.Close()
                               Next
                           End Sub
        t.Start()
        Return t
    End Function

    Private Function Cells() As List(Of TextBox)
        Return f.Controls.OfType(Of TextBox)().Where(Function(b) b.Name Like "#_#_#_#").ToList()
    End Function

    ''' <summary>A valid grid, or with blank every cell -1, indexed as the form does: box column, box row, column in the box, row in the box.</summary>
    Private Shared Function Grid(Optional blank As Boolean = False) As Long(,,,)
        Dim g(2, 2, 2, 2) As Long
        For sc = 0 To 2 : For sr = 0 To 2 : For cc = 0 To 2 : For cr = 0 To 2
                        g(sc, sr, cc, cr) = If(blank, -1, (3 * cr + sr + 3 * sc + cc) Mod 9)
                    Next : Next : Next : Next
        Return g
    End Function

    Private Shared Function Lists() As SortedList(,,,)
        Dim l(2, 2, 2, 2) As SortedList
        For sc = 0 To 2 : For sr = 0 To 2 : For cc = 0 To 2 : For cr = 0 To 2
                        l(sc, sr, cc, cr) = New SortedList
                    Next : Next : Next : Next
        Return l
    End Function

    Private Shared Sub Put(l As SortedList, ParamArray digits() As Long)
        l.Clear()
        For Each d In digits
            l.Add(d, d)
        Next
    End Sub

    Private Shared Function Digits(l As SortedList) As String
        Return String.Join(" ", l.Values.Cast(Of Object)())
    End Function

    <Fact>
    Public Sub StartShowsTheCellsWithTheirRowAndColumnBoxes()
        f.Show()
        Dim boxes = f.Controls.OfType(Of TextBox)().ToList()
        Dim all = Cells()
        Assert.Equal(81, all.Count)
        For Each c In all
            If c.Name(4) = "2"c Then Assert.Single(boxes, Function(b) b.BackColor = Color.Red AndAlso b.Width = 15 AndAlso b.Left = c.Right AndAlso b.Top = c.Top)
            If c.Name(6) = "2"c Then Assert.Single(boxes, Function(b) b.BackColor = Color.Blue AndAlso b.Left = c.Left AndAlso b.Top = c.Bottom - 5)
        Next
        Assert.Equal(27, boxes.Where(Function(b) b.BackColor = Color.Red).Count())
        Assert.Equal(27, boxes.Where(Function(b) b.BackColor = Color.Blue).Count())
        Assert.Equal(250, f.Controls("1_0_0_0").Left)
        Assert.Equal("Development", f.Menu.MenuItems(0).Text)
        Assert.Equal("Type 9", f.Menu.MenuItems(0).MenuItems(0).Text)
        Assert.Equal("Watch Successfull SODUKO", f.Controls("CheckBox1").Text)
    End Sub

    <Fact>
    Public Sub Type9RunsTheBatchAndKeepsEachFailedColumnsLog()
        f.Show()
        Dim type9 = f.Menu.MenuItems(0).MenuItems(0)
        ' The menu item is disabled while the run goes, so a click cannot start a second run.
        Dim enabledSeen As New List(Of Boolean)
        Dim t = AnswerBoxes(), watcher As New Timer With {.Interval = 10}
        AddHandler watcher.Tick, Sub() enabledSeen.Add(type9.Enabled)
        watcher.Start()
        type9.PerformClick()
        watcher.Stop()
        t.Stop()
        Assert.Empty(Shown)
        Assert.Equal({False}, enabledSeen.Distinct())
        Assert.True(type9.Enabled)
        Dim m = Regex.Match(f.Text, "^1000 , Failed = (\d+), Really Failed = 0, TC = 3003, BC = (\d+)$")
        Assert.True(m.Success, f.Text)
        Dim failed = CInt(m.Groups(1).Value)
        Assert.InRange(CInt(m.Groups(2).Value), 0, failed)
        ' The title is last written before the last column's check, so a failure there is one more file.
        Dim lastPassed = File.Exists("c:\sod9.xls")
        Dim names = Directory.GetFiles(".").Select(Function(p) Path.GetFileName(p)).Where(Function(n) n.StartsWith("c:\FAIL_")).OrderBy(Function(n) n).ToList()
        Dim count = If(lastPassed, failed, failed + 1)
        Assert.Equal(Enumerable.Range(1, count).Select(Function(i) "c:\FAIL_" & i.ToString("0000") & ".xls"), names)
        Dim log = File.ReadAllText(If(lastPassed, "c:\sod9.xls", names.Last()))
        ' OUT_THIS's layout: a label, then per box three lines of three entries and a blank line, and
        ' one more blank line. At START a line's three cells hold the same three candidates.
        Dim box = "(((\d|\[[\d ]*\])\t){3}\r\n){3}\r\n"
        Assert.Matches("^START\r\n(((?<e>\[\d \d \d\]\t)\k<e>\k<e>\r\n){3}\r\n){3}\r\nCHOSE \d From \d, \d, \d\r\n(" & box & "){3}\r\nAFTER\r\n", log)
        Assert.Matches("\r\nAFTER\r\n(" & box & "){3}\r\n$", log)
        ' Closing the form mid-run ends the run: the title keeps the count it had at the close.
        Dim atClose As String = Nothing
        Dim closer As New Timer With {.Interval = 50}
        AddHandler closer.Tick, Sub()
                                    closer.Stop()
                                    atClose = f.Text
                                    f.Close()
                                End Sub
        closer.Start()
        type9.PerformClick()
        Assert.True(f.IsDisposed)
        Assert.Equal(atClose, f.Text)
    End Sub

    <Fact>
    Public Sub WatchShowsEachGridInYellowCells()
        f.Show()
        Dim grids As New List(Of Long(,,,))
        Dim yellow = True
        Dim watch = CType(f.Controls("CheckBox1"), CheckBox)
        watch.Checked = True
        Dim t = AnswerBoxes(Sub()
                                Dim g(2, 2, 2, 2) As Long
                                For Each c In Cells()
                                    yellow = yellow And c.BackColor = Color.Yellow
                                    g(Val(c.Name(0)), Val(c.Name(2)), Val(c.Name(4)), Val(c.Name(6))) = CLng(c.Text)
                                Next
                                grids.Add(g)
                                ' Stop watching once a fully placed grid has been seen.
                                If g.Cast(Of Long)().Min() >= 0 Then watch.Checked = False
                            End Sub)
        f.Menu.MenuItems(0).MenuItems(0).PerformClick()
        t.Stop()
        Assert.All(Shown, Sub(s) Assert.Equal("Well?", s))
        Assert.Equal(Shown.Count, grids.Count)
        Assert.True(yellow)
        Assert.All(grids, Sub(g) Assert.All(g.Cast(Of Long)(), Sub(v) Assert.InRange(v, -1, 8)))
        Assert.True(f.VERIFY_OUTMAT2(grids.Last()))
    End Sub

    <Fact>
    Public Sub BuildBeforeWritesEachCellsLine()
        Dim g = Grid(), l = Lists()
        g(0, 0, 0, 0) = -1 : Put(l(0, 0, 0, 0), 1, 5)
        g(0, 0, 0, 1) = 3 : Put(l(0, 0, 0, 1), 4, 6)
        g(0, 0, 0, 2) = -1
        f.BUILD_BEFORE(l, 1, 2, 0, 1, 4, g)
        Dim lines = File.ReadAllText("c:\sod.b4").Split({vbCrLf}, StringSplitOptions.None)
        Assert.Equal({"Select 4 From SQ_COL, SQ_ROW, CL_COL, CL_ROW = 1, 2, 0, 1", "[1 5]", "3 {4 6}", "[]", CStr(g(0, 0, 1, 0))}, lines.Take(5))
        Assert.Equal(CStr(g(2, 2, 2, 2)), lines(81))
        Assert.Equal(83, lines.Length)
    End Sub

    <Fact>
    Public Sub LoadSodB4ShowsTheHeaderAndFillsTheCells()
        f.Show()
        Dim g = Grid(), l = Lists()
        g(1, 2, 0, 1) = -1 : Put(l(1, 2, 0, 1), 2, 7)
        f.BUILD_BEFORE(l, 0, 1, 2, 0, 8, g)
        Dim t = AnswerBoxes()
        f.LOAD_SODB4()
        t.Stop()
        Assert.Equal({"Select 8 From SQ_COL, SQ_ROW, CL_COL, CL_ROW = 0, 1, 2, 0"}, Shown)
        Assert.Equal("[2 7]", f.Controls("1_2_0_1").Text)
        Assert.Equal(CStr(g(2, 2, 2, 2)), f.Controls("2_2_2_2").Text)
    End Sub

    <Fact>
    Public Sub NumOnlyInOneColForcesADigitSeenOnceOnALine()
        Dim l = Lists()
        ' The nine cells of third-index line 1 in column 0 hold {k, k + 1}, so every digit stands twice.
        For k = 0 To 8
            Put(l(0, k \ 3, 1, k Mod 3), k, (k + 1) Mod 9)
        Next
        Assert.False(f.NUM_ONLY_IN_ONE_COL(l, 0, Grid(True)))
        Put(l(0, 0, 1, 0), 1)
        Assert.True(f.NUM_ONLY_IN_ONE_COL(l, 0, Grid(True)))
        Assert.Equal("0", Digits(l(0, 2, 1, 2)))
        Assert.Equal("1 2", Digits(l(0, 0, 1, 1)))
    End Sub

    <Fact>
    Public Sub VerifyOutMatChecksColumnsAndVerifyOutMat2TheRows()
        Dim g = Grid()
        Assert.True(f.VERIFY_OUTMAT(g, 1))
        Assert.True(f.VERIFY_OUTMAT2(g))
        ' Every column a copy of column 0: columns pass, row lines repeat each digit.
        Dim same = Grid()
        For sc = 1 To 2 : For sr = 0 To 2 : For cc = 0 To 2 : For cr = 0 To 2
                        same(sc, sr, cc, cr) = same(0, sr, cc, cr)
                    Next : Next : Next : Next
        Assert.True(f.VERIFY_OUTMAT(same, 2))
        Assert.False(f.VERIFY_OUTMAT2(same))
        g(1, 2, 0, 1) = -1
        Assert.False(f.VERIFY_OUTMAT(g, 1))
        Assert.False(f.VERIFY_OUTMAT2(g))
    End Sub

    <Fact>
    Public Sub FillInOneRowTwoGivesEachDigitAPermutationAndEachLineThreeDigits()
        f.SEED_MY_THREE()
        For n = 1 To 50
            Dim m(,) As Long = Nothing
            f.FILL_IN_ONE_ROW_TWO(m)
            For d = 0 To 8
                Assert.Equal({0L, 1L, 2L}, {m(0, d), m(1, d), m(2, d)}.OrderBy(Function(v) v))
            Next
            For p = 0 To 2 : For v = 0 To 2
                    Assert.Equal(3, Enumerable.Range(0, 9).Count(Function(d) m(p, d) = v))
                Next : Next
        Next
    End Sub

    <Fact>
    Public Sub RemoveSinglesClearsASinglesDigitFromItsLines()
        Dim l = Lists()
        Put(l(0, 1, 0, 2), 5)
        Put(l(0, 1, 1, 2), 5, 6) ' same box and fourth index
        Put(l(0, 0, 0, 1), 5, 8) ' same third index, other boxes
        Put(l(0, 2, 0, 0), 3, 5)
        Put(l(0, 0, 1, 1), 4, 5) ' neither
        Assert.True(f.REMOVE_SINGLES(l, 0, Grid(True)))
        Assert.Equal({"5", "6", "8", "3", "4 5"}, {l(0, 1, 0, 2), l(0, 1, 1, 2), l(0, 0, 0, 1), l(0, 2, 0, 0), l(0, 0, 1, 1)}.Select(AddressOf Digits))
        Assert.False(f.REMOVE_SINGLES(l, 0, Grid(True)))
    End Sub

    <Fact>
    Public Sub InspectForPairsStrikesPairsFromTheirLines()
        Dim l = Lists()
        ' A pair on a box line, fourth index 1, strikes both digits from the third cell of that line.
        Put(l(0, 1, 0, 1), 2, 5) : Put(l(0, 1, 2, 1), 2, 5) : Put(l(0, 1, 1, 1), 2, 5, 7)
        ' A pair on the nine-cell line of third index 2 strikes both from the rest of that line.
        Put(l(0, 0, 2, 0), 3, 8) : Put(l(0, 2, 2, 1), 3, 8)
        Put(l(0, 0, 2, 2), 3, 4) : Put(l(0, 1, 2, 0), 1, 6, 8) : Put(l(0, 2, 2, 2), 0, 3, 8) : Put(l(0, 1, 1, 0), 3, 5, 8)
        Assert.True(f.INSPECT_FOR_PAIRS(l, 0, Grid(True)))
        Assert.Equal({"7", "4", "1 6", "0", "3 5 8", "3 8", "2 5"}, {l(0, 1, 1, 1), l(0, 0, 2, 2), l(0, 1, 2, 0), l(0, 2, 2, 2), l(0, 1, 1, 0), l(0, 2, 2, 1), l(0, 1, 2, 1)}.Select(AddressOf Digits))
        ' Both pair cells in one box of the nine-cell line keep their pair.
        l = Lists()
        Put(l(0, 1, 0, 0), 2, 6) : Put(l(0, 1, 0, 2), 2, 6) : Put(l(0, 1, 0, 1), 2, 6, 7) : Put(l(0, 0, 0, 1), 2, 3)
        Assert.True(f.INSPECT_FOR_PAIRS(l, 0, Grid(True)))
        Assert.Equal({"2 6", "2 6", "7", "3"}, {l(0, 1, 0, 0), l(0, 1, 0, 2), l(0, 1, 0, 1), l(0, 0, 0, 1)}.Select(AddressOf Digits))
        ' Three cells with one pair on a nine-cell line: False, and nothing is struck.
        l = Lists()
        Put(l(0, 0, 0, 0), 1, 4) : Put(l(0, 1, 0, 1), 1, 4) : Put(l(0, 2, 0, 2), 1, 4) : Put(l(0, 1, 0, 0), 1, 4, 6)
        Assert.False(f.INSPECT_FOR_PAIRS(l, 0, Grid(True)))
        Assert.Equal("1 4 6", Digits(l(0, 1, 0, 0)))
    End Sub

    <Fact>
    Public Sub PlaceSinglesOutMovesOnlyThisColumnsSingles()
        Dim l = Lists(), g = Grid(True)
        Put(l(1, 1, 2, 0), 6) : Put(l(1, 2, 0, 1), 3, 4) : Put(l(0, 0, 0, 0), 5)
        f.PLACE_SINGLES_OUT(l, g, 1)
        Assert.Equal({6L, -1L, -1L}, {g(1, 1, 2, 0), g(1, 2, 0, 1), g(0, 0, 0, 0)})
        Assert.Equal({"", "3 4", "5"}, {l(1, 1, 2, 0), l(1, 2, 0, 1), l(0, 0, 0, 0)}.Select(AddressOf Digits))
    End Sub
End Class
