' Drives Form1's own code; private members are reached by reflection. No test may reach a
' MessageBox.Show, which would block the run.
Public Class Form1Tests
    ''' <summary>
    ''' These flags match both public and private instance members, so the helpers below can reach
    ''' Form1's private fields and methods by name.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic
    ''' <summary>
    ''' xUnit builds a new instance of this class for each test, so each fact gets its own fresh
    ''' form.
    ''' </summary>
    Private ReadOnly form As New drawProject.Form1()

    ' A 2 by 3 maze whose only route goes down again: (1,0) (0,0) (0,1) (1,1) (1,2) (0,2), exit above.
    Private Const Maze As String = "365" & vbCrLf & "59C" & vbCrLf

    Private Function GetF(name As String) As Object
        ' A misspelled name makes GetField return Nothing, so the call throws and the test fails
        ' instead of reading a wrong field.
        Return GetType(drawProject.Form1).GetField(name, Flags).GetValue(form)
    End Function

    Private Sub SetF(name As String, value As Object)
        GetType(drawProject.Form1).GetField(name, Flags).SetValue(form, value)
    End Sub

    Private Function Run(name As String, ParamArray args() As Object) As Object
        ' The args array is passed to Invoke as it is, so ByRef parameters write back into it,
        ' which the checkGrid test depends on.
        Return GetType(drawProject.Form1).GetMethod(name, Flags).Invoke(form, args)
    End Function

    Private Function Wall(side As String, y As Integer, x As Integer) As Boolean
        Return CType(GetF(side), Boolean(,))(y, x)
    End Function

    Private Sub Press(button As String)
        ' Click handlers are called directly with a Nothing sender and empty event args, so no
        ' real button is involved.
        Run(button & "_Click", Nothing, EventArgs.Empty)
    End Sub

    Private Sub Load(text As String)
        CType(GetF("_Encrypt"), TextBox).Text = text
        ' The first test shows that createMaze removes the header line from the box and leaves
        ' only the grid lines.
        Run("createMaze")
    End Sub

    ' Sets a rows by cols grid with every wall standing.
    Private Sub Closed(rows As Integer, cols As Integer)
        SetF("rowMax", rows)
        SetF("colMax", cols)
        For Each side In {"U", "D", "L", "R"}
            ' Each array is sized rows+3 by cols+3, but only the inner rows by cols cells are set,
            ' so the margin stays False.
            Dim walls(rows + 2, cols + 2) As Boolean
            For y = 0 To rows - 1
                For x = 0 To cols - 1
                    walls(y, x) = True
                Next
            Next
            ' Each side gets its own new array, so changing one side in a test leaves the other
            ' three closed.
            SetF(side, walls)
        Next
    End Sub

    <Fact>
    Public Sub LoadReadsHeaderAndWalls()
        Load("2,3" & vbCrLf & Maze)
        Assert.Equal(Maze, CType(GetF("_Encrypt"), TextBox).Text)
        ' The letter for each side is the bit order that HexRules checks: 1 is L, 2 is U, 4 is R
        ' and 8 is D.
        Assert.Equal({True, True, False, False}, {Wall("L", 0, 0), Wall("U", 0, 0), Wall("R", 0, 0), Wall("D", 0, 0)})
        Assert.Equal({False, False, True, True}, {Wall("L", 1, 2), Wall("U", 1, 2), Wall("R", 1, 2), Wall("D", 1, 2)})
        ' The marker starts one row below the two grid rows, so the first ButtonUp brings it onto
        ' the route's first cell.
        Assert.Equal({2, 0}, {form.markerRow, form.markerCol})
        Press("ButtonUp")
        Assert.Equal({1, 0}, {form.markerRow, form.markerCol})
    End Sub

    <Fact>
    Public Sub CheckGridReportsOneSidedWall()
        Closed(2, 2)
        CType(GetF("D"), Boolean(,))(0, 1) = False
        ' args(2) receives checkGrid's report because the third parameter is written back through
        ' the array.
        Dim args() As Object = {1, 1, ""}
        Run("checkGrid", args)
        Assert.Equal("Between 1,1 0,1;", args(2))
    End Sub

    <Fact>
    Public Sub GenerateMakesWallsConsistentAndCarvesAWay()
        Closed(2, 2)
        CType(GetF("U"), Boolean(,))(1, 1) = False
        ' With the up side of (1,1) cleared, consistantGrid restores it and also sets the down
        ' side of (0,1).
        Run("consistantGrid", 1, 1)
        Assert.True(Wall("U", 1, 1))
        Assert.True(Wall("D", 0, 1))

        CType(GetF("D"), Boolean(,))(1, 0) = False
        CType(GetF("U"), Boolean(,))(0, 1) = False
        Dim bigRow, bigCol As Integer
        ' These two openings do not link up into a route, so checkPath fails and reports (1,0)
        ' through its ByRef arguments, which tipsyDozer then carves from.
        Assert.False(form.checkPath(bigRow, bigCol))
        Assert.Equal({1, 0}, {bigRow, bigCol})
        Run("tipsyDozer", bigRow, bigCol)
        Assert.True(form.checkPath(bigRow, bigCol))
    End Sub

    <Fact>
    Public Sub CheatFindsTheDetour()
        Load("2,3" & vbCrLf & Maze)
        ' The large starting length makes any found route shorter; the answer counts 7 cells,
        ' including (-1,2) above the exit.
        SetF("shortestLength", 90)
        form.shortPath(1, 0, "(1,0)", 1, "U")
        Assert.Equal(7, CInt(GetF("shortestLength")))
        Assert.Equal("(1,0)(0,0)(0,1)(1,1)(1,2)(0,2)(-1,2)", GetF("shortestPath"))
    End Sub

    <Fact>
    Public Sub ButtonsMoveThroughOpenSidesAndFollowLeftTurns()
        Load("2,3" & vbCrLf & Maze)
        ' From (2,0): up to (1,0), up to (0,0), right to (0,1), down to (1,1), right to (1,2),
        ' then left back to (1,1), which is six moves.
        For Each b In {"ButtonUp", "ButtonUp", "ButtonRight", "ButtonDown", "ButtonRight", "ButtonLeft"}
            Press(b)
        Next
        Assert.Equal({1, 1}, {form.markerRow, form.markerCol})
        Assert.Equal(6, CInt(GetF("countLength")))

        ' Entered (0,0) heading up: left and straight are walled, so it turns right.
        form.markerRow = 0
        form.markerCol = 0
        SetF("direction", "D"c)
        Press("followLeftButton")
        Assert.Equal({0, 1}, {form.markerRow, form.markerCol})
        Assert.Equal("L"c, GetF("direction"))

        ' Taller than wide: a line holds colMax + 2 characters, and Down reaches the bottom row.
        Load("4,1" & vbCrLf & "5" & vbCrLf & "5" & vbCrLf & "5" & vbCrLf & "5" & vbCrLf)
        ' The marker starts at row 4, below the four rows; going up twice reaches row 2, and going
        ' down reaches row 3.
        For Each b In {"ButtonUp", "ButtonUp", "ButtonDown"}
            Press(b)
        Next
        Assert.Equal({3, 0}, {form.markerRow, form.markerCol})
    End Sub

    <Fact>
    Public Sub HexRules()
        Closed(1, 1)
        ' Each v from 0 to 15 sets one combination of walls; newHex gives the matching hex digit
        ' and hexValue turns it back into v.
        For v = 0 To 15
            CType(GetF("L"), Boolean(,))(0, 0) = (v And 1) <> 0
            CType(GetF("U"), Boolean(,))(0, 0) = (v And 2) <> 0
            CType(GetF("R"), Boolean(,))(0, 0) = (v And 4) <> 0
            CType(GetF("D"), Boolean(,))(0, 0) = (v And 8) <> 0
            Dim c = form.newHex(0, 0)
            Assert.Equal("0123456789ABCDEF"(v), c)
            Assert.Equal(v, form.hexValue(c))
            Assert.Equal({(v And 1) <> 0, (v And 2) <> 0, (v And 4) <> 0, (v And 8) <> 0},
                         {form.hex1(v), form.hex2(v), form.hex4(v), form.hex8(v)})
        Next
    End Sub
End Class
