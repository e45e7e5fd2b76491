' Generates random 9x9 Sudoku grids using the digits 0 to 8 and shows them in a grid of 81 text
' boxes. Generation has two stages. First, for each band of three boxes, FILL_IN_ONE_ROW_TWO
' decides which row of each box every digit lies on, which gives each cell three candidates in
' MY_SODB4. Then each column of boxes is settled by choosing random candidates and running
' REMOVE_SINGLES and INSPECT_FOR_PAIRS until nothing changes, while PLACE_SINGLES_OUT moves
' decided cells into MyOutMat. VERIFY_OUTMAT checks each box column and VERIFY_OUTMAT2 checks the
' whole grid; OUT_THIS logs every step, and the menu handler repeats all of this for 1001 grids
' and tallies the failures in the title bar. Every grid array uses the index order (SQ_COL,
' SQ_ROW, CL_COL, CL_ROW), meaning box column, box row, column inside the box and row inside the
' box; MyBoxes follows this order on screen, and BUILD_BEFORE and LOAD_SODB4 write and read a text
' dump in the same order.
Option Compare Text

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Holds the 81 cell boxes with the same four indices as the candidate and output arrays, so a
    ''' grid array can be copied into them entry for entry, as SHOW_ME_SODUKO does.
    ''' </summary>
    Private MyBoxes(,,,) As TextBox
    ''' <summary>
    ''' One narrow red marker for each row of each 3x3 box, indexed by box column, box row and row
    ''' inside the box.
    ''' </summary>
    Private MY_ROW_BOXES(,,) As TextBox
    ''' <summary>
    ''' One blue marker under each cell column of each 3x3 box, indexed by box column, box row and
    ''' column inside the box.
    ''' </summary>
    Private MY_COL_BOXES(,,) As TextBox
    ''' <summary>
    ''' One generator shared by FILL_IN_ONE_ROW_TWO and by the candidate picks in MenuItem9_Click,
    ''' so that every draw continues the same sequence.
    ''' </summary>
    Private MyRand As New System.Random
    ''' <summary>
    ''' Holds the six orderings of 0, 1 and 2, one per row; the second index is the position within
    ''' the ordering.
    ''' </summary>
    Private RAND_DRAW_THREE(,) As Int64
    ''' <summary>
    ''' Upper index of each of the four grid dimensions; Form1_Load sets it to 2, which gives three
    ''' entries per dimension.
    ''' </summary>
    Private MyUB As Int64

    ''' <summary>
    ''' Builds the on-screen grid. Each 3x3 box gets a slot (MyUB + 2) box widths wide and (MyUB +
    ''' 2) box heights tall: three cell columns plus the red row markers across, and three cell rows
    ''' plus the blue column markers down. BN is never added to the form; it only supplies a width
    ''' and a height for the spacing. For example, I1 = 1 starts its box at left 50 + 4 * 50 * 1 =
    ''' 250.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReDim RAND_DRAW_THREE(5, 2)
        ' Fills the ordering table, which FILL_IN_ONE_ROW_TWO reads on every grid.
        SEED_MY_THREE()

        Dim I1, I2, Q2, Q3 As Int64
        Dim MyLeft, MyLeft2, MyTop, MyTop2 As Single
        MyUB = 2

        ReDim MyBoxes(MyUB, MyUB, MyUB, MyUB)
        ReDim MY_ROW_BOXES(MyUB, MyUB, MyUB)
        ReDim MY_COL_BOXES(MyUB, MyUB, MyUB)

        Dim BN As TextBox = New TextBox
        BN.Width = 50

        For I1 = 0 To MyUB
            MyLeft = 50 + (MyUB + 2) * BN.Width * I1
            For I2 = 0 To MyUB
                MyTop = 50 + (MyUB + 2) * BN.Height * I2

                For Q2 = 0 To MyUB
                    ' Cell columns sit 50 pixels apart, matching the width set below, so the three
                    ' columns of a box span 150 pixels.
                    MyLeft2 = MyLeft + 50 * Q2
                    For Q3 = 0 To MyUB
                        MyBoxes(I1, I2, Q2, Q3) = New TextBox
                        ' The name joins the four indices with underscores; for example, "1_0_2_0"
                        ' is box column 1, box row 0, column 2, row 0.
                        MyBoxes(I1, I2, Q2, Q3).Name = I1 & "_" & I2 & "_" & Q2 & "_" & Q3
                        Me.Controls.Add(MyBoxes(I1, I2, Q2, Q3))
                        ' Rows inside a box stack by the box height, so row Q3 starts Q3 box
                        ' heights below MyTop.
                        MyBoxes(I1, I2, Q2, Q3).Top = MyTop + MyBoxes(I1, I2, Q2, Q3).Height * Q3
                        MyBoxes(I1, I2, Q2, Q3).Left = MyLeft2
                        MyBoxes(I1, I2, Q2, Q3).Width = 50
                        MyBoxes(I1, I2, Q2, Q3).TextAlign = HorizontalAlignment.Center
                        MyBoxes(I1, I2, Q2, Q3).Visible = True
                    Next
                Next

                '#################################################################################################
                'DO THE ROWS ##############################################
                '#################################################################################################
                MyLeft2 = MyLeft + 50 * (MyUB + 1)
                ' Row markers sit just right of the third cell column, at MyLeft + 150, one for
                ' each row inside the box and level with it.
                For Q2 = 0 To MyUB
                    MY_ROW_BOXES(I1, I2, Q2) = New TextBox
                    Me.Controls.Add(MY_ROW_BOXES(I1, I2, Q2))
                    MY_ROW_BOXES(I1, I2, Q2).Width = 15
                    MY_ROW_BOXES(I1, I2, Q2).Left = MyLeft2
                    MY_ROW_BOXES(I1, I2, Q2).Top = MyTop + MY_ROW_BOXES(I1, I2, Q2).Height * Q2
                    MY_ROW_BOXES(I1, I2, Q2).BackColor = System.Drawing.Color.Red
                    MY_ROW_BOXES(I1, I2, Q2).Visible = True
                Next

                '#################################################################################################
                'DO THE COLS ##############################################
                '#################################################################################################
                MyTop2 = MyBoxes(I1, I2, 0, 2).Top + MyBoxes(I1, I2, 0, 2).Height - 5
                ' MyTop2, set just above, is the bottom of the third row raised by 5 pixels, so
                ' the blue markers sit under each cell column and overlap the last row slightly.
                For Q2 = 0 To MyUB
                    MY_COL_BOXES(I1, I2, Q2) = New TextBox
                    Me.Controls.Add(MY_COL_BOXES(I1, I2, Q2))
                    MY_COL_BOXES(I1, I2, Q2).Height = 20
                    MY_COL_BOXES(I1, I2, Q2).Width = 50
                    MY_COL_BOXES(I1, I2, Q2).Left = MyLeft + 50 * Q2
                    MY_COL_BOXES(I1, I2, Q2).Top = MyTop2
                    MY_COL_BOXES(I1, I2, Q2).BackColor = System.Drawing.Color.Blue
                    MY_COL_BOXES(I1, I2, Q2).Visible = True
                Next

            Next I2
        Next I1


    End Sub
    ''' <summary>
    ''' Writes the six orderings in a fixed row order; the counts in FILL_IN_ONE_ROW_TWO depend on
    ''' which orderings sit at which row index.
    ''' </summary>
    Public Sub SEED_MY_THREE()
        ReDim RAND_DRAW_THREE(5, 2)
        RAND_DRAW_THREE(0, 0) = 0
        RAND_DRAW_THREE(0, 1) = 1
        RAND_DRAW_THREE(0, 2) = 2

        RAND_DRAW_THREE(1, 0) = 0
        RAND_DRAW_THREE(1, 1) = 2
        RAND_DRAW_THREE(1, 2) = 1

        RAND_DRAW_THREE(2, 0) = 1
        RAND_DRAW_THREE(2, 1) = 0
        RAND_DRAW_THREE(2, 2) = 2

        RAND_DRAW_THREE(3, 0) = 1
        RAND_DRAW_THREE(3, 1) = 2
        RAND_DRAW_THREE(3, 2) = 0

        RAND_DRAW_THREE(4, 0) = 2
        RAND_DRAW_THREE(4, 1) = 0
        RAND_DRAW_THREE(4, 2) = 1

        RAND_DRAW_THREE(5, 0) = 2
        RAND_DRAW_THREE(5, 1) = 1
        RAND_DRAW_THREE(5, 2) = 0

    End Sub
    ''' <summary>
    ''' Fills inMat(box, digit) for one band: entry (b, d) is the row inside box b on which digit d
    ''' goes. Each digit takes one ordering from RAND_DRAW_THREE, so its three rows across the band
    ''' all differ and it covers each grid row of the band once. Any array passed in is discarded by
    ''' the ReDim.
    ''' </summary>
    Public Sub FILL_IN_ONE_ROW_TWO(ByRef inMat(,) As Int64)
        Dim Rand_1(5) As Long
        Dim tmp_5(8) As Long
        Dim I1, I2 As Int64
        Dim LST_HLD As New ArrayList
        ReDim inMat(2, 8)
        ' The six counts always add up to 9, one per digit: 3 * r + 3 * (3 - r). For r = 1 they
        ' are 1, 2, 2, 1, 1, 2. Rows 0, 3 and 4 of RAND_DRAW_THREE are the rotations and rows
        ' 1, 2 and 5 the swaps, so each position of the drawn permutations gets every cell index
        ' exactly 3 times.
        Rand_1(0) = MyRand.Next(0, 4)
        ' With r = 0, the swaps at rows 1, 2 and 5 get three digits each and the cyclic orderings
        ' get none; with r = 3 it is the reverse.
        Rand_1(1) = 3 - Rand_1(0)
        Rand_1(2) = 3 - Rand_1(0)
        Rand_1(3) = Rand_1(0)
        Rand_1(4) = Rand_1(0)
        Rand_1(5) = 3 - Rand_1(0)
        '-                          #######################################################################
        '-                                                         BUILD RAND ARRAY
        '-                          #######################################################################

        For I1 = 0 To 5
            ' Adds ordering index I1 to the pool Rand_1(I1) times; a count of 0 adds nothing.
            For I2 = 0 To Rand_1(I1) - 1
                LST_HLD.Add(I1)
            Next
        Next
        '-                           #######################################################################
        '-                                                      DRAW OUT RAND ARRAY
        '-                           #######################################################################
        For I1 = 0 To 8
            ' Each drawn entry is removed, so this draws without replacement: the nine picks use
            ' up the pool exactly, in a random order.
            I2 = MyRand.Next(0, LST_HLD.Count)
            tmp_5(I1) = LST_HLD(I2)
            LST_HLD.RemoveAt(I2)
        Next
        '-                           #######################################################################
        '-                                                      BUILD PUT IN ROW
        '-                           #######################################################################
        For I1 = 0 To 8
            For I2 = 0 To 2
                ' Position I2 of digit I1's ordering becomes that digit's row in box I2. For
                ' example, tmp_5(4) = 3 selects the ordering 1, 2, 0, so digit 4 goes on row 1 of
                ' box 0, row 2 of box 1 and row 0 of box 2.
                inMat(I2, I1) = RAND_DRAW_THREE(tmp_5(I1), I2)
            Next
        Next
    End Sub
    ''' <summary>
    ''' Blanks all 81 cell boxes and paints them yellow; SHOW_ME_SODUKO calls this before it writes
    ''' a grid.
    ''' </summary>
    Public Sub RE_INIT_BOXES()
        Dim X1, X2, X3, X4 As Int64
        For X1 = 0 To 2
            For X2 = 0 To 2
                For X3 = 0 To 2
                    For X4 = 0 To 2
                        MyBoxes(X1, X2, X3, X4).Text = ""
                        MyBoxes(X1, X2, X3, X4).BackColor = System.Drawing.Color.Yellow
                    Next
                Next
            Next
        Next
    End Sub
    Public Sub LOAD_SODB4()
        Dim I2, I3, I4, I5 As Int64
        Dim MyFile As String = "c:\sod.b4"
        Dim CT As Int32 = FreeFile()
        FileOpen(CT, MyFile, OpenMode.Binary)
        ' The string is sized to the file length, so FileGet fills it with the entire file.
        Dim MyStr As String = Space(LOF(CT))
        FileGet(CT, MyStr)
        FileClose(CT)
        Dim MyArr() As String = Split(MyStr, vbCrLf)
        MsgBox(MyArr(0))
        Dim MyIndex As Int64 = 0
        For I2 = 0 To 2
            For I3 = 0 To 2
                For I4 = 0 To 2
                    For I5 = 0 To 2
                        ' Incrementing before use skips element 0, which is the header line.
                        MyIndex = MyIndex + 1
                        MyBoxes(I2, I3, I4, I5).Text = MyArr(MyIndex)
                    Next
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Dumps the candidate state to c:\sod.b4, replacing any earlier file. It writes a header line
    ''' with mInNum and the four coordinates as passed, then one line per cell. An unsettled cell
    ''' (mOutArr = -1) is written as its candidates in brackets, such as "[2 5 7]"; a settled cell
    ''' is written as its digit, followed by " {...}" only if it still has candidates. The ByVal
    ''' coordinates are reused as loop counters after the header, so the caller's values are left
    ''' unchanged.
    ''' </summary>
    Public Sub BUILD_BEFORE(ByRef mInLists(,,,) As SortedList, ByVal SQ_C As Long, ByVal SQ_R As Long, ByVal CL_C As Long, ByVal CL_R As Long, ByVal mInNum As Long, ByRef mOutArr(,,,) As Long)
        Dim I1, I2 As Int64
        Dim MyString As String
        Dim MyFile As String = "c:\sod.b4"
        ' The old file is removed first because Binary mode writes from the start without
        ' truncating, so a shorter dump would otherwise leave old bytes at the end.
        If System.IO.File.Exists(MyFile) Then System.IO.File.Delete(MyFile)
        Dim CT As Int32 = FreeFile()
        FileOpen(CT, MyFile, OpenMode.Binary)

        MyString = "Select " & mInNum & " From SQ_COL, SQ_ROW, CL_COL, CL_ROW = " & SQ_C & ", " & SQ_R & ", " & CL_C & ", " & CL_R & vbCrLf
        FilePut(CT, MyString)
        SQ_C = 0
        ' The nesting order SQ_C, SQ_R, CL_C, CL_R matches LOAD_SODB4, which reads the lines back
        ' in this order.
        Do While SQ_C <= 2
            SQ_R = 0
            Do While SQ_R <= 2
                CL_C = 0
                Do While CL_C <= 2
                    CL_R = 0
                    Do While CL_R <= 2
                        mInNum = mOutArr(SQ_C, SQ_R, CL_C, CL_R)
                        If mInNum = -1 Then
                            MyString = ""
                            For I2 = 0 To mInLists(SQ_C, SQ_R, CL_C, CL_R).Count - 1
                                ' Every list in this form stores each digit as both key and value,
                                ' and SortedList keeps its keys ascending, so the candidates come
                                ' out sorted.
                                I1 = mInLists(SQ_C, SQ_R, CL_C, CL_R).GetByIndex(I2)
                                MyString = MyString & I1 & " "
                            Next
                            MyString = "[" & Trim(MyString) & "]" & vbCrLf
                        Else
                            MyString = ""
                            If mInLists(SQ_C, SQ_R, CL_C, CL_R).Count <> 0 Then
                                For I2 = 0 To mInLists(SQ_C, SQ_R, CL_C, CL_R).Count - 1
                                    I1 = mInLists(SQ_C, SQ_R, CL_C, CL_R).GetByIndex(I2)
                                    MyString = MyString & I1 & " "

                                Next
                                MyString = Trim(MyString)
                                MyString = " {" & MyString & "}"
                            End If
                            MyString = mInNum & MyString & vbCrLf
                        End If
                        FilePut(CT, MyString)
                        CL_R = CL_R + 1
                    Loop
                    CL_C = CL_C + 1
                Loop
                SQ_R = SQ_R + 1
            Loop
            SQ_C = SQ_C + 1
        Loop
        FileClose(CT)
    End Sub

    ''' <summary>
    ''' Generates and checks grids until LoopCount passes 1000. For each grid it resets MyOutMat to
    ''' -1 (unsettled), builds the candidate lists band by band, then settles and verifies each box
    ''' column separately. MissCount counts failed box columns, BuildCount counts grids with at
    ''' least one failed box column, and ReallyFailedCount counts grids whose box columns all passed
    ''' but whose full check failed. These counters are locals, so each click starts them from zero.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        Dim I1, I2, I3, tmp_1, pick_1 As Long
        Dim This_CELL, SQ_COL, SQ_ROW, CL_COL, CL_ROW, This_DIGIT As Long
        Dim CT As Integer
        Dim ZeroCountString As String
        Dim OneCountString As String
        Dim TwoCountString As String
        Dim MissCount As Int64
        Dim ReallyFailedCount As Int64
        Dim BuildCount As Int64

        Dim Column_Failed As Boolean
        Dim PICK_CELL As String

        Dim ZeroOneAry(,) As Long
        Dim MY_SODB4(,,,) As SortedList 'HOLDS THE FIRST STEP.
        Dim MyOutMat(,,,) As Long  'After the removed and paired singles, holds the stuff.
        Dim RowArr() As String
        'SODUKO GENERATION SECTION.
        Dim TestCount As Long
        Dim LoopCount As Int64 = 0
        MenuItem9.Enabled = False
        Do
            ' Reset for each grid, and set when any of its three box columns fails.
            Column_Failed = False
            Me.Text = LoopCount & " , Failed = " & MissCount & ", Really Failed = " & ReallyFailedCount & ", TC = " & TestCount & ", BC = " & BuildCount
            ' DoEvents lets the form repaint and handle input while the run is in progress. This
            ' menu item stays disabled until the run ends, and closing the form ends the run.
            System.Windows.Forms.Application.DoEvents()
            If IsDisposed Then Exit Sub
            '****************************************************************************************************
            '    1.) OK SECTION OFF.
            '****************************************************************************************************
            ReDim MyOutMat(2, 2, 2, 2)
            For I1 = 0 To 2
                For I2 = 0 To 2
                    For I3 = 0 To 2
                        For This_CELL = 0 To 2
                            MyOutMat(I1, I2, I3, This_CELL) = -1
                        Next
                    Next
                Next
            Next
            '            ####################################################################
            '            #      START BY FILLING ROWS.                                      #
            '            ####################################################################
            ReDim MY_SODB4(2, 2, 2, 2)
            For I1 = 0 To 2 'SQ_COL
                For I2 = 0 To 2 'SQ_ROW
                    For I3 = 0 To 2 'CL_COL
                        For This_CELL = 0 To 2 'CL_ROW
                            MY_SODB4(I1, I2, I3, This_CELL) = New SortedList
                        Next
                    Next
                Next
            Next

            For SQ_ROW = 0 To 2
                ReDim ZeroOneAry(2, 8)
                ' ZeroOneAry(box column, digit) gives each digit's row inside each box of band
                ' SQ_ROW.
                FILL_IN_ONE_ROW_TWO(ZeroOneAry)
                For SQ_COL = 0 To 2
                    ' Digit_CL_ROW is the fourth index This_DIGIT may take in this box; the digit
                    ' goes into all three cells along the third index. Every cell
                    ' therefore starts with exactly three candidates, which the Select Case below
                    ' relies on. A digit also can never meet itself on a row line across the band.
                    For This_DIGIT = 0 To 8
                        Dim Digit_CL_ROW As Long = ZeroOneAry(SQ_COL, This_DIGIT)
                        For CL_COL = 0 To 2
                            MY_SODB4(SQ_COL, SQ_ROW, CL_COL, Digit_CL_ROW).Add(This_DIGIT, This_DIGIT)
                        Next
                    Next
                Next
            Next

            ''############################################################
            '' SECOND SET!
            ''############################################################
            For SQ_COL = 0 To 2
                ' Counts box-column attempts over the whole run, three per grid.
                TestCount = TestCount + 1
                ' Deletes any previous log, so each column starts a fresh c:\sod9.xls.
                If System.IO.File.Exists("c:\sod9.xls") Then
                    System.IO.File.Delete("c:\sod9.xls")
                End If
                CT = FreeFile()
                FileOpen(CT, "c:\sod9.xls", OpenMode.Binary)
                ' Logs the starting candidates of this box column before any choice is made.
                OUT_THIS(MY_SODB4, MyOutMat, SQ_COL, "START", CT)
                Dim here_I_go_again As Boolean = True
                ' here_I_go_again only becomes False after this loop, so the loop ends only
                ' through Exit Do.
                Do While here_I_go_again
                    ' Each scan records the first cell, in SQ_ROW, CL_ROW, CL_COL order, for each
                    ' candidate count. The variable names are one below the count they hold, so
                    ' TwoCountString names a cell with three candidates.
                    OneCountString = "" : TwoCountString = ""
                    For SQ_ROW = 0 To 2
                        For CL_ROW = 0 To 2
                            For CL_COL = 0 To 2
                                ' A count of 0 means PLACE_SINGLES_OUT settled and cleared the
                                ' cell, or the cell lost all its candidates. A cell left with no
                                ' candidates is never settled, so its MyOutMat entry stays -1 and
                                ' VERIFY_OUTMAT rejects the column.
                                Select Case MY_SODB4(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Count
                                    Case 0
                                    Case 1
                                        If ZeroCountString = "" Then ZeroCountString = SQ_ROW & "_" & CL_COL & "_" & CL_ROW
                                    Case 2
                                        If OneCountString = "" Then OneCountString = SQ_ROW & "_" & CL_COL & "_" & CL_ROW
                                    Case 3
                                        If TwoCountString = "" Then TwoCountString = SQ_ROW & "_" & CL_COL & "_" & CL_ROW
                                    Case Else
                                        MsgBox("Erk?")
                                End Select
                            Next
                        Next
                    Next
                    ' The cell with the most candidates is chosen first: three, then two, then
                    ' one. When no cell has candidates, the box column is finished.
                    If TwoCountString <> "" Then
                        PICK_CELL = TwoCountString
                    Else
                        If OneCountString <> "" Then
                            PICK_CELL = OneCountString
                        Else
                            If ZeroCountString <> "" Then
                                PICK_CELL = ZeroCountString
                                MsgBox("WHAA!!!!")
                            Else
                                Exit Do
                            End If
                        End If
                    End If
                    ' PICK_CELL holds "SQ_ROW_CL_COL_CL_ROW", which is not the same order as the
                    ' scan loops.
                    RowArr = Split(PICK_CELL, "_")
                    SQ_ROW = CLng(RowArr(0))
                    CL_COL = CLng(RowArr(1))
                    CL_ROW = CLng(RowArr(2))
                    ' A uniformly random candidate of the chosen cell becomes its only candidate,
                    ' and the elimination passes below spread the effects.
                    tmp_1 = MyRand.Next(0, MY_SODB4(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Count)
                    pick_1 = MY_SODB4(SQ_COL, SQ_ROW, CL_COL, CL_ROW).GetByIndex(tmp_1)
                    MY_SODB4(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Clear()
                    MY_SODB4(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Add(pick_1, pick_1)

                    'REM ############################################################
                    OUT_THIS(MY_SODB4, MyOutMat, SQ_COL, "CHOSE " & pick_1 & " From " & SQ_ROW & ", " & CL_COL & ", " & CL_ROW, CT)
                    '      ############################################################
                    Me.Text = LoopCount & " , Failed = " & MissCount & ", Really Failed = " & ReallyFailedCount & ", TC = " & TestCount & ", BC = " & BuildCount
                    System.Windows.Forms.Application.DoEvents()
                    ' If the form closes mid-run, the log opened for this box column is closed
                    ' before leaving.
                    If IsDisposed Then FileClose(CT) : Exit Sub


                    'REM ############################################################
                    Do While REMOVE_SINGLES(MY_SODB4, SQ_COL, MyOutMat) Or INSPECT_FOR_PAIRS(MY_SODB4, SQ_COL, MyOutMat)
                    Loop
                    ' The loop just above calls both REMOVE_SINGLES and INSPECT_FOR_PAIRS on every
                    ' pass, because Or does not short-circuit, and it repeats while either one
                    ' removes a candidate. Only after that are single-candidate cells copied into
                    ' MyOutMat and cleared, which takes them out of the next scan and out of later
                    ' eliminations.
                    PLACE_SINGLES_OUT(MY_SODB4, MyOutMat, SQ_COL)
                    OUT_THIS(MY_SODB4, MyOutMat, SQ_COL, "AFTER", CT)
                Loop
                FileClose(CT)
                '__________________________________________________________________________________________________
                If VERIFY_OUTMAT(MyOutMat, SQ_COL) = False Then
                    ' After a failed box column, the remaining box columns of the same grid are
                    ' still built and checked.
                    MissCount = MissCount + 1
                    Column_Failed = True
                    here_I_go_again = False
                    If System.IO.File.Exists("c:\sod9.xls") Then 'FULL
                        ' The log is kept as c:\FAIL_ plus a four-digit count, such as
                        ' c:\FAIL_0007.xls for the seventh failure. Any existing file with that
                        ' name is deleted first, because File.Move throws when the target already
                        ' exists.
                        If System.IO.File.Exists("c:\FAIL_" & Format(MissCount, "0000") & ".xls") Then
                            System.IO.File.Delete("c:\FAIL_" & Format(MissCount, "0000") & ".xls")
                        End If
                        System.IO.File.Move("c:\sod9.xls", "c:\FAIL_" & Format(MissCount, "0000") & ".xls")
                    End If
                End If
            Next
            ' VERIFY_OUTMAT has already checked the boxes and columns of every box column, so this
            ' case only catches grids that fail on a full grid row.
            If VERIFY_OUTMAT2(MyOutMat) = False And Column_Failed = False Then
                ReallyFailedCount = ReallyFailedCount + 1
            End If
            If Column_Failed Then BuildCount = BuildCount + 1
            ' With the check box ticked, every grid is shown and the run pauses on
            ' SHOW_ME_SODUKO's message box.
            If CheckBox1.Checked Then
                SHOW_ME_SODUKO(MyOutMat)
            End If
            ' Counts grids, so the run covers LoopCount 0 through 1000, which is 1001 grids.
            LoopCount = LoopCount + 1
        Loop While LoopCount <= 1000
        MenuItem9.Enabled = True
    End Sub
    ''' <summary>
    ''' Displays mOutMat in the cell boxes as digits 0 to 8, with unsettled cells shown as -1.
    ''' DoEvents repaints the form before the blocking message box, and the disposed check keeps it
    ''' from touching a closed form.
    ''' </summary>
    Public Sub SHOW_ME_SODUKO(ByRef mOutMat(,,,) As Long)
        RE_INIT_BOXES()
        Dim I1, I2, I3, I4 As Int64
        For I1 = 0 To 2
            For I2 = 0 To 2
                For I3 = 0 To 2
                    For I4 = 0 To 2
                        MyBoxes(I1, I2, I3, I4).Text = mOutMat(I1, I2, I3, I4)
                    Next
                Next
            Next
        Next
        System.Windows.Forms.Application.DoEvents()
        If IsDisposed Then Exit Sub
        MsgBox("Well?")
    End Sub
    ''' <summary>
    ''' Checks one box column: each of its three boxes and each of its three full grid columns must
    ''' hold every digit 0 to 8 exactly once. Any -1 fails at once. Because each unit has nine
    ''' cells, all counts being 1 also rules out duplicates. Grid rows are not checked here.
    ''' </summary>
    Public Function VERIFY_OUTMAT(ByRef mOutMat(,,,) As Long, ByVal SQ_COL As Int64) As Boolean
        Dim Digit, SQ_ROW, CL_COL, CL_ROW, Cell_Digit As Int64
        Dim Digit_Count() As Int64
        For SQ_ROW = 0 To 2
            ' Counts are reset for each box; the array index is the digit.
            ReDim Digit_Count(8)
            For CL_COL = 0 To 2
                For CL_ROW = 0 To 2
                    Cell_Digit = mOutMat(SQ_COL, SQ_ROW, CL_COL, CL_ROW)
                    If Cell_Digit = -1 Then
                        Return False
                    End If
                    Digit_Count(Cell_Digit) = Digit_Count(Cell_Digit) + 1
                Next
            Next
            For Digit = 0 To 8
                If Digit_Count(Digit) <> 1 Then
                    Return False
                End If
            Next
        Next
        ' Grid column CL_COL is made of the cells with that column index in all three boxes of
        ' this box column.
        For CL_COL = 0 To 2
            ReDim Digit_Count(8)
            For SQ_ROW = 0 To 2
                For CL_ROW = 0 To 2
                    Cell_Digit = mOutMat(SQ_COL, SQ_ROW, CL_COL, CL_ROW)
                    If Cell_Digit = -1 Then
                        Return False
                    End If
                    Digit_Count(Cell_Digit) = Digit_Count(Cell_Digit) + 1
                Next
            Next
            For Digit = 0 To 8
                If Digit_Count(Digit) <> 1 Then
                    Return False
                End If
            Next
        Next
        Return True
    End Function
    ''' <summary>
    ''' Checks the whole grid. For every box column it runs the same box and column tests as
    ''' VERIFY_OUTMAT, then it checks each of the nine grid rows. It returns False on the first -1
    ''' or on any digit count other than 1.
    ''' </summary>
    Public Function VERIFY_OUTMAT2(ByRef mOutMat(,,,) As Long) As Boolean
        '########################CHECK SQ ROW
        Dim CL_ROW, SQ_ROW, CL_COL, SQ_COL, Cell_Digit, Digit As Int64
        Dim Digit_Count() As Int64
        For SQ_COL = 0 To 2
            For SQ_ROW = 0 To 2
                ReDim Digit_Count(8)
                For CL_COL = 0 To 2
                    For CL_ROW = 0 To 2
                        Cell_Digit = mOutMat(SQ_COL, SQ_ROW, CL_COL, CL_ROW)
                        If Cell_Digit = -1 Then
                            Return False
                        End If
                        Digit_Count(Cell_Digit) = Digit_Count(Cell_Digit) + 1
                    Next
                Next
                For Digit = 0 To 8
                    If Digit_Count(Digit) <> 1 Then
                        Return False
                    End If
                Next
            Next
            For CL_COL = 0 To 2
                ReDim Digit_Count(8)
                For SQ_ROW = 0 To 2
                    For CL_ROW = 0 To 2
                        Cell_Digit = mOutMat(SQ_COL, SQ_ROW, CL_COL, CL_ROW)
                        If Cell_Digit = -1 Then
                            Return False
                        End If
                        Digit_Count(Cell_Digit) = Digit_Count(Cell_Digit) + 1
                    Next
                Next
                For Digit = 0 To 8
                    If Digit_Count(Digit) <> 1 Then
                        Return False
                    End If
                Next
            Next
        Next
        ' Grid row (SQ_ROW, CL_ROW) runs across every SQ_COL and CL_COL; for example, (1, 2) is
        ' the sixth grid row counting from 1.
        For SQ_ROW = 0 To 2
            For CL_ROW = 0 To 2
                ReDim Digit_Count(8)
                For SQ_COL = 0 To 2
                    For CL_COL = 0 To 2
                        Cell_Digit = mOutMat(SQ_COL, SQ_ROW, CL_COL, CL_ROW)
                        If Cell_Digit = -1 Then
                            Return False
                        End If
                        Digit_Count(Cell_Digit) = Digit_Count(Cell_Digit) + 1
                    Next
                Next
                For Digit = 0 To 8
                    If Digit_Count(Digit) <> 1 Then
                        Return False
                    End If
                Next
            Next
        Next

        Return True
    End Function
    ''' <summary>
    ''' Appends one snapshot of a box column to the open file mF. It writes the message line, then
    ''' for each box three lines, one per row inside the box, each holding three tab-separated
    ''' cells. A settled cell prints its digit, and an unsettled cell prints its candidates in
    ''' brackets, such as "[0 4]", or "[]" when none remain.
    ''' </summary>
    Public Sub OUT_THIS(ByRef mInLists(,,,) As SortedList, ByRef mOutMat(,,,) As Long, ByVal SQ_COL As Long, ByVal mMess As String, ByVal mF As Integer)
        Dim mString, mString2 As String
        Dim I2 As Int64
        Dim mTmp As Long
        mString = mMess & vbCrLf
        FilePut(mF, mString)
        Dim SQ_ROW, CL_ROW, CL_COL As Int64
        For SQ_ROW = 0 To 2
            For CL_ROW = 0 To 2
                mString = ""
                For CL_COL = 0 To 2
                    If mOutMat(SQ_COL, SQ_ROW, CL_COL, CL_ROW) <> -1 Then
                        mString = mString & mOutMat(SQ_COL, SQ_ROW, CL_COL, CL_ROW) & vbTab
                    Else
                        mString2 = ""
                        For I2 = 0 To mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Count - 1
                            mTmp = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).GetByIndex(I2)
                            mString2 = mString2 & mTmp & " "
                        Next
                        mString2 = "[" & Trim(mString2) & "]"
                        mString = mString & mString2 & vbTab
                    End If
                Next
                mString = mString & vbCrLf
                FilePut(mF, mString)
            Next
            mString = vbCrLf
            FilePut(mF, mString)
        Next
        ' mString still holds the CR LF from the last box, so this adds one more blank line to end
        ' the snapshot.
        FilePut(mF, mString)
    End Sub
    ''' <summary>
    ''' Removes candidates using naked pairs in one box column and returns whether it removed any.
    ''' First, two cells on one row of a box with the same two candidates take those digits out of
    ''' the third cell of that row. Then, within each full grid column, two cells sharing a pair
    ''' take its digits out of the other seven cells. If a third cell in a column has the same pair,
    ''' the function returns False at once, whatever it removed before.
    ''' </summary>
    Public Function INSPECT_FOR_PAIRS(ByRef mInLists(,,,) As SortedList, ByVal SQ_COL As Long, ByRef mOutMat(,,,) As Long) As Boolean
        Dim CL_COL, tmp_1, mG_1, mG_2 As Long
        Dim REMOVED_SOMETHING As Boolean
        Dim I2 As Int64
        Dim I1, I3, I4, I5, J1, SQ_ROW, CL_ROW As Long
        Dim MY_STR, MY_STR2 As String
        Dim FND As New SortedList
        Dim HIT_LIST As New SortedList
        Dim FND2 As New SortedList
        Dim MyArr() As String
        For SQ_ROW = 0 To 2
            For CL_ROW = 0 To 2
                FND.Clear()
                For CL_COL = 0 To 2
                    ' Pairs are compared as "low_high" strings; because the lists are sorted, the
                    ' same pair always gives the same string, such as "2_6".
                    If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Count = 2 Then
                        mG_1 = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).GetByIndex(0)
                        mG_2 = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).GetByIndex(1)
                        ' FND maps a cell column to its pair. The first cell with a given pair is
                        ' stored, and a second cell with the same pair triggers the removal.
                        If FND.ContainsValue(mG_1 & "_" & mG_2) = False Then
                            FND.Add(CL_COL, mG_1 & "_" & mG_2)
                        Else
                            I2 = FND.IndexOfValue(mG_1 & "_" & mG_2)
                            tmp_1 = FND.GetKey(I2)
                            ' Gives the index of the third cell on this line, the one that is
                            ' neither tmp_1 nor CL_COL. The polynomial maps 0, 1, 2 to 0, 2, 1,
                            ' which is -tmp_1 mod 3, so the result is (-tmp_1 - CL_COL) mod 3. For
                            ' tmp_1 = 0 and CL_COL = 1 it gives 2; for 1 and 2 it gives 0. The
                            ' arithmetic runs in Double but stays on whole numbers.
                            tmp_1 = ((-3 * tmp_1 ^ 2 + 7 * tmp_1) / 2 - CL_COL + 3) Mod 3
                            If mInLists(SQ_COL, SQ_ROW, tmp_1, CL_ROW).ContainsValue(mG_2) Then
                                I2 = mInLists(SQ_COL, SQ_ROW, tmp_1, CL_ROW).IndexOfValue(mG_2)
                                mInLists(SQ_COL, SQ_ROW, tmp_1, CL_ROW).RemoveAt(I2)
                                REMOVED_SOMETHING = True
                            End If
                            If mInLists(SQ_COL, SQ_ROW, tmp_1, CL_ROW).ContainsValue(mG_1) Then
                                I2 = mInLists(SQ_COL, SQ_ROW, tmp_1, CL_ROW).IndexOfValue(mG_1)
                                mInLists(SQ_COL, SQ_ROW, tmp_1, CL_ROW).RemoveAt(I2)
                                REMOVED_SOMETHING = True
                            End If
                        End If
                    End If
                Next
            Next
        Next

        '@ ######################################################################################

        '@ ######################################################################################
        For CL_COL = 0 To 2
            ' For each grid column, FND2 keeps the first cell for each pair string, keyed
            ' "SQ_ROW_CL_ROW", and HIT_LIST keeps the second.
            HIT_LIST.Clear()
            FND2.Clear()
            For SQ_ROW = 0 To 2
                For CL_ROW = 0 To 2
                    If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Count = 2 Then
                        MY_STR = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).GetByIndex(0) & "_" & mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).GetByIndex(1)

                        If FND2.ContainsValue(MY_STR) Then

                            If HIT_LIST.ContainsValue(MY_STR) Then
                                Return False
                            Else
                                HIT_LIST.Add(SQ_ROW & "_" & CL_ROW, MY_STR)
                            End If

                        Else
                            FND2.Add(SQ_ROW & "_" & CL_ROW, MY_STR)
                        End If
                    End If
                Next
            Next

            '            FFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFFF************************************
            For J1 = 0 To HIT_LIST.Count - 1
                ' For each matched pair, I1 and mG_2 are the second cell's box and row, I2 and I3
                ' are the two digits, and I4 and I5 are the first cell's box and row, found again
                ' in FND2 through the pair string.
                MY_STR = HIT_LIST.GetByIndex(J1)
                MY_STR2 = HIT_LIST.GetKey(J1)
                MyArr = Split(MY_STR2, "_")
                I1 = CLng(MyArr(0))
                mG_2 = CLng(MyArr(1))


                MyArr = Split(MY_STR, "_")
                I2 = CLng(MyArr(0))
                I3 = CLng(MyArr(1))


                tmp_1 = FND2.IndexOfValue(MY_STR)
                MY_STR2 = FND2.GetKey(tmp_1)
                MyArr = Split(MY_STR2, "_")
                I4 = CLng(MyArr(0))
                I5 = CLng(MyArr(1))

                SQ_ROW = I1
                For CL_ROW = 0 To 2

                    ' Skips both pair cells; every other cell of box I1 in this column loses the
                    ' two digits. If both pair cells are in the same box, the next loop covers
                    ' that box again and finds nothing left to remove.
                    If (SQ_ROW <> I1 Or CL_ROW <> mG_2) And (SQ_ROW <> I4 Or CL_ROW <> I5) Then

                        ' Contains looks up keys, which equal the stored digits, so it gives the
                        ' same answer as ContainsValue here.
                        If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Contains(I2) Then
                            tmp_1 = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).IndexOfValue(I2)
                            mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).RemoveAt(tmp_1)
                            REMOVED_SOMETHING = True
                        End If
                        If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Contains(I3) Then
                            tmp_1 = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).IndexOfValue(I3)
                            mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).RemoveAt(tmp_1)
                            REMOVED_SOMETHING = True
                        End If

                    End If
                Next

                '###########################################################

                SQ_ROW = I4
                For CL_ROW = 0 To 2
                    If (SQ_ROW <> I1 Or CL_ROW <> mG_2) And (SQ_ROW <> I4 Or CL_ROW <> I5) Then
                        If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Contains(I2) Then
                            tmp_1 = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).IndexOfValue(I2)
                            mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).RemoveAt(tmp_1)
                            REMOVED_SOMETHING = True
                        End If
                        If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Contains(I3) Then
                            tmp_1 = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).IndexOfValue(I3)
                            mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).RemoveAt(tmp_1)
                            REMOVED_SOMETHING = True
                        End If
                    End If
                Next

                '###########################################################
                For SQ_ROW = 0 To 2
                    '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
                    If (SQ_ROW <> I4) And (SQ_ROW <> I1) Then
                        ' Boxes that hold neither pair cell lose the two digits in all three rows
                        ' of this column.
                        For CL_ROW = 0 To 2
                            If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Contains(I2) Then
                                tmp_1 = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).IndexOfValue(I2)
                                mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).RemoveAt(tmp_1)
                                REMOVED_SOMETHING = True
                            End If
                            If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Contains(I3) Then
                                tmp_1 = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).IndexOfValue(I3)
                                mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).RemoveAt(tmp_1)
                                REMOVED_SOMETHING = True
                            End If
                        Next
                    End If
                Next
            Next

        Next
        Return REMOVED_SOMETHING
    End Function
    ''' <summary>
    ''' Moves each cell with exactly one candidate into mOutMat and empties its list, which the scan
    ''' in MenuItem9_Click reads as settled.
    ''' </summary>
    Public Sub PLACE_SINGLES_OUT(ByRef mInLists(,,,) As SortedList, ByRef mOutMat(,,,) As Long, ByVal SQ_COL As Long)
        Dim CL_ROW, mHolding As Long
        Dim CL_COL As Long
        Dim SQ_ROW As Int64
        For SQ_ROW = 0 To 2
            For CL_COL = 0 To 2
                For CL_ROW = 0 To 2
                    If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Count = 1 Then
                        mHolding = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).GetByIndex(0)
                        mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Clear()
                        mOutMat(SQ_COL, SQ_ROW, CL_COL, CL_ROW) = mHolding
                    End If
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' Finds hidden singles in each full grid column of one box column: a digit that is a candidate
    ''' in only one of the column's nine cells becomes that cell's only candidate. It returns True
    ''' whenever it rewrites a cell, including a cell that already held only that digit.
    ''' </summary>
    Public Function NUM_ONLY_IN_ONE_COL(ByRef mInLists(,,,) As SortedList, ByVal SQ_COL As Long, ByRef mOutMat(,,,) As Long) As Boolean
        Dim I1, CL_COL, I5 As Int64
        Dim SQ_ROW, CL_ROW As Int64
        Dim mHere_Are_Nums() As Int64
        Dim FOUND_SOMETHING As Boolean
        Dim mHolding As Int64
        For CL_COL = 0 To 2
            ' A fresh tally per digit over the nine cells of this grid column.
            ReDim mHere_Are_Nums(8)
            For SQ_ROW = 0 To 2
                For CL_ROW = 0 To 2
                    If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Count > 0 Then
                        For I5 = 0 To mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Count - 1
                            mHolding = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).GetByIndex(I5)
                            mHere_Are_Nums(mHolding) = mHere_Are_Nums(mHolding) + 1
                        Next
                    End If
                Next
            Next
            For I1 = 0 To 8
                If mHere_Are_Nums(I1) = 1 Then
                    For SQ_ROW = 0 To 2
                        For CL_ROW = 0 To 2
                            If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Count > 0 Then
                                If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Contains(I1) Then
                                    mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Clear()
                                    mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Add(I1, I1)
                                    FOUND_SOMETHING = True
                                End If
                            End If
                        Next
                    Next
                End If
            Next
        Next
        Return FOUND_SOMETHING
    End Function
    ''' <summary>
    ''' Removes each single-candidate cell's digit from the other two cells on the same row inside
    ''' its box, and from every cell in the same cell column of the other two boxes in the stack.
    ''' The other rows of its own box need no pass, because the band stage placed each digit on only
    ''' one row per box. Returns True if anything was removed, so repeated calls settle once a pass
    ''' removes nothing new.
    ''' </summary>
    Public Function REMOVE_SINGLES(ByRef mInLists(,,,) As SortedList, ByVal SQ_COL As Long, ByRef mOutMat(,,,) As Long) As Boolean
        Dim mHolding, tmp_1 As Long
        Dim SQ_ROW, CL_COL, CL_ROW, CL_ROW2, SQ_ROW2, CL_COL2 As Int64
        Dim DID_REMOVE As Boolean
        For SQ_ROW = 0 To 2
            For CL_COL = 0 To 2
                For CL_ROW = 0 To 2
                    If mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).Count = 1 Then
                        mHolding = mInLists(SQ_COL, SQ_ROW, CL_COL, CL_ROW).GetByIndex(0)
                        ' CL_ROW2 walks the cell columns of this row and skips the single cell's
                        ' own column.
                        For CL_ROW2 = 0 To 2
                            If CL_ROW2 <> CL_COL Then
                                If mInLists(SQ_COL, SQ_ROW, CL_ROW2, CL_ROW).ContainsValue(mHolding) Then
                                    tmp_1 = mInLists(SQ_COL, SQ_ROW, CL_ROW2, CL_ROW).IndexOfValue(mHolding)
                                    mInLists(SQ_COL, SQ_ROW, CL_ROW2, CL_ROW).RemoveAt(tmp_1)
                                    DID_REMOVE = True
                                End If

                            End If
                        Next
                        ' In the other two boxes of the stack, CL_COL2 walks the rows of the same
                        ' cell column.
                        For SQ_ROW2 = 0 To 2
                            If SQ_ROW2 <> SQ_ROW Then
                                For CL_COL2 = 0 To 2
                                    If mInLists(SQ_COL, SQ_ROW2, CL_COL, CL_COL2).ContainsValue(mHolding) Then
                                        tmp_1 = mInLists(SQ_COL, SQ_ROW2, CL_COL, CL_COL2).IndexOfValue(mHolding)
                                        mInLists(SQ_COL, SQ_ROW2, CL_COL, CL_COL2).RemoveAt(tmp_1)
                                        DID_REMOVE = True
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            Next
        Next
        Return DID_REMOVE
    End Function
End Class
