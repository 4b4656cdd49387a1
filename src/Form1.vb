''' <summary>
''' Runs a maze game on a Windows Forms window: a grid of cells, each with four wall flags kept in
''' the arrays U, D, L and R (row first, row 0 at the top), that can be loaded from a file,
''' generated at random or saved. Encrypt.Text holds the same maze as one hex digit per cell and per
''' line. createGrid turns a digit into wall flags, newHex turns flags back into a digit, and
''' drawBox draws a digit's walls on PicBox. The movement buttons step a marker from below the
''' bottom-left entrance to out of the top-right cell, reading walls from the arrays and redrawing
''' cells from the text, so text and arrays have to match before play starts. checkPath and the
''' follow buttons use wall-following rules, tipsyDozer digs a passage when a random maze fails the
''' check, and shortPath finds the best route for the cheat drawing and the score.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Marker position in cells. markerRow equals rowMax while the marker waits below the entrance
    ''' and becomes -1 once it leaves through the top; the movement and follow buttons test it
    ''' before reading the wall arrays.
    ''' </summary>
    Public markerRow As Integer
    Public markerCol As Integer
    ''' <summary>
    ''' These starting sizes only size the arrays declared below; createMaze and randomMaze_Click
    ''' replace them and ReDim the arrays to match.
    ''' </summary>
    Dim rowMax As Integer = 20
    Dim colMax As Integer = 20
    Dim rowOffset As Integer
    ''' <summary>
    ''' Width and height of one cell in pixels, set to 20 by createMaze and randomMaze_Click; every
    ''' drawing routine scales grid positions by it.
    ''' </summary>
    Dim cellSize As Integer
    ''' <summary>
    ''' True means a wall on the top (U), bottom (D), left (L) or right (R) side of the cell. Each
    ''' array has spare rows and columns past the grid, so the marker's waiting spot at row rowMax
    ''' can be indexed and, never being set, reads as open. A shared side is meant to carry a wall
    ''' on both neighbours or on neither.
    ''' </summary>
    Dim U(rowMax + 2, colMax + 2) As Boolean
    Dim D(rowMax + 2, colMax + 2) As Boolean
    Dim L(rowMax + 2, colMax + 2) As Boolean
    Dim R(rowMax + 2, colMax + 2) As Boolean
    ''' <summary>
    ''' Side of the current cell the marker came in through, the opposite of the move: Up stores
    ''' "D", Right "L", Down "U", Left "R". The follow buttons read it to choose the next move.
    ''' </summary>
    Dim direction As Char
    ''' <summary>
    ''' Movement-button presses since the maze was made, counting presses that hit a wall; it is the
    ''' step count scored on exit.
    ''' </summary>
    Dim countLength As Integer
    ''' <summary>
    ''' Stays True until createMaze parses a header or randomMaze_Click finishes; Button1_Click
    ''' refuses to draw while it is True.
    ''' </summary>
    Dim loadError = True

    ''' <summary>
    ''' Packs the four wall flags into one hex digit with left = 1, up = 2, right = 4, down = 8. A
    ''' cell walled left and below gives 1 + 8 = 9, character "9"; one walled up, right and down
    ''' gives 14, character "E".
    ''' </summary>
    Function newHex(ByVal y As Integer, ByVal x As Integer) As Char
        Dim hexCount As Integer = 0

        If L(y, x) Then
            hexCount = hexCount + 1
        End If
        If U(y, x) Then
            hexCount = hexCount + 2
        End If
        If R(y, x) Then
            hexCount = hexCount + 4
        End If
        If D(y, x) Then
            hexCount = hexCount + 8
        End If

        ' 0 to 9 map to character codes from 48 ("0"); 10 to 15 map to codes from 65 ("A").
        If hexCount < 10 Then
            Return Chr(48 + hexCount)
        Else
            Return Chr(65 + (hexCount - 10))
        End If


    End Function
    ''' <summary>
    ''' Any uppercase letter counts as 10 plus its distance from "A", so "C" gives 12; other
    ''' characters go through Val, so "7" gives 7. Lowercase letters are not treated as letters
    ''' here.
    ''' </summary>
    Function hexValue(ByVal letter As Char) As Integer
        If (Asc(letter) >= 65) And (Asc(letter) <= 90) Then
            Return (10 + Asc(letter) - 65)
        Else
            Return Val(letter)
        End If
    End Function
    ''' <summary>
    ''' Tests the 1 bit, the left wall: odd values have it.
    ''' </summary>
    Function hex1(ByVal letter As Integer) As Boolean
        If letter Mod 2 = 0 Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Tests the 2 bit, the top wall: an even value has it when it is 2 more than a multiple of 4
    ''' (2, 6, 10, 14), an odd one when it is 3 more (3, 7, 11, 15). So 6 = 4 + 2 gives True and 5 =
    ''' 4 + 1 gives False.
    ''' </summary>
    Function hex2(ByVal letter As Integer) As Boolean
        If letter Mod 2 = 0 Then
            If (letter - 2) Mod 4 = 0 Then
                Return True
            Else
                Return False
            End If
        Else
            If (letter - 3) Mod 4 = 0 Then
                Return True
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Tests the 4 bit, the right wall, by range, which holds only for values 0 to 15.
    ''' </summary>
    Function hex4(ByVal letter As Integer) As Boolean
        If (letter >= 4 And letter <= 7 Or letter >= 12 And letter <= 15) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Tests the 8 bit, the bottom wall: within 0 to 15 that is every value from 8 up.
    ''' </summary>
    Function hex8(ByVal letter As Integer) As Boolean
        If (letter < 8) Then
            Return False
        Else
            Return True
        End If
    End Function


    ''' <summary>
    ''' Draws a blue frame four cells wider and taller than the grid, the entrance label under the
    ''' bottom-left cell and the exit label above the top-right cell. It scales by cellSize, so it
    ''' has to run after cellSize is set.
    ''' </summary>
    Private Sub drawOutline()
        Dim g1 As Graphics = PicBox.CreateGraphics
        g1.DrawRectangle(Pens.Blue, 0, 0, (colMax + 4) * cellSize, (rowMax + 4) * cellSize)
        g1.DrawString("^", Me.Font, Brushes.Black, 2 * cellSize, (rowMax + 1) * cellSize)
        g1.DrawString("/|\ENTRANCE", Me.Font, Brushes.Black, 2 * cellSize, (rowMax + 1) * cellSize)
        g1.DrawString("/|\EXIT", Me.Font, Brushes.Black, (colMax + 1) * cellSize, 1)
        g1.DrawString("^", Me.Font, Brushes.Black, (colMax + 1) * cellSize, 0)
    End Sub
    ''' <summary>
    ''' y and x arrive as pixel offsets (row * cellSize, column * cellSize) and are moved two cells
    ''' right and two down; the cell then spans x to x + cellSize across and y - cellSize to y down.
    ''' With cellSize 20, cell (0, 0) covers x 40 to 60 and y 20 to 40. Each set bit draws one side,
    ''' in newHex's bit order.
    ''' </summary>
    Private Sub drawBox(ByVal y As Integer, ByVal x As Integer, ByVal HEX As Char)
        Dim hexVal As Integer
        Dim g As Graphics
        hexVal = hexValue(HEX)
        g = PicBox.CreateGraphics
        x = x + cellSize * 2
        y = y + cellSize * 2
        If hex1(hexVal) Then
            g.DrawLine(Pens.Black, x, y, x, y - cellSize)
        End If
        If hex2(hexVal) Then
            g.DrawLine(Pens.Black, x, y - cellSize, x + cellSize, y - cellSize)
        End If
        If hex4(hexVal) Then
            g.DrawLine(Pens.Black, x + cellSize, y - cellSize, x + cellSize, y)
        End If
        If hex8(hexVal) Then
            g.DrawLine(Pens.Black, x + cellSize, y, x, y)
        End If
        g.Dispose()
    End Sub
    ''' <summary>
    ''' Draws the whole maze from Encrypt.Text. The text may still begin with a "rows,cols" header
    ''' or may already have lost it in createMaze; a comma past the first character is taken as a
    ''' header, which is cut from both Encrypt.Text and the working copy so the movement buttons can
    ''' index the text by row and column.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click
        Dim masterColumn As String
        Dim EndOfLine As Integer
        Dim count As Integer

        drawOutline()

        ' The extra CR LF gives the row loop a line end to find after the last row.
        masterColumn = Encrypt.Text & vbCrLf

        count = Encrypt.Text.IndexOf(",")
        If (count > 0) Then
            EndOfLine = Encrypt.Text.IndexOf(ControlChars.Cr)
            Encrypt.Text = Encrypt.Text.Substring(EndOfLine + 2)
            masterColumn = masterColumn.Substring(EndOfLine + 2)
        End If
        If (loadError) Then
            MessageBox.Show("Restart Program", "Maze not loaded correctly")
            Exit Sub
        End If

        ' Each pass draws the first colMax characters as row y, then drops everything up to the
        ' next CR and the LF after it, so each line has to start with colMax digits.
        For y = 0 To rowMax - 1
            For x = 0 To colMax - 1
                drawBox(y * cellSize, x * cellSize, CChar(masterColumn.Substring(x, 1)))
            Next
            count = masterColumn.IndexOf(ControlChars.Cr)
            If (count >= 0) Then
                masterColumn = masterColumn.Substring(count + 2)
            Else
                MessageBox.Show(masterColumn, "No End Of Line Found")
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws a blue segment between the centres of two cells given as pixel offsets. A centre lies
    ''' two and a half cells right of the offset and one and a half cells down, inside the area
    ''' drawBox uses; with cellSize 20, cell (0, 0) has its centre at (50, 30).
    ''' </summary>
    Private Sub drawLink(ByVal row As Integer, ByVal col As Integer, ByVal row2 As Integer, ByVal col2 As Integer)
        Dim g1 As Graphics
        g1 = PicBox.CreateGraphics
        row = row + (cellSize * 2) - (cellSize / 2)
        col = col + (cellSize * 2) + (cellSize / 2)
        row2 = row2 + (cellSize * 2) - (cellSize / 2)
        col2 = col2 + (cellSize * 2) + (cellSize / 2)
        g1.DrawLine(Pens.Blue, col, row, col2, row2)
    End Sub
    ''' <summary>
    ''' Draws a chain of "(row,col)" pairs as built by shortPath. Each pass takes the leading pair,
    ''' removes it, reads the pair that now leads and links the two; the last pair has no successor
    ''' and ends the loop, so n pairs give n - 1 segments.
    ''' </summary>
    Private Sub drawShortPath(ByVal path As String)
        Dim indexP As Integer
        Dim indexC As Integer
        Dim col As Integer
        Dim row As Integer
        Dim col2 As Integer
        Dim row2 As Integer
        Dim theString As String
        indexP = path.IndexOf(")")
        indexC = path.IndexOf(",")

        row2 = 0
        While (indexC >= 0)
            theString = path.Substring(0, indexP + 1)
            row = theString.Substring(1, indexC)
            col = theString.Substring(indexC + 1, indexP - (indexC + 1))
            path = path.Substring(indexP + 1)
            indexP = path.IndexOf(")")
            indexC = path.IndexOf(",")

            If indexC < 0 Then
                row2 = -1
            Else
                row2 = path.Substring(1, indexC)
            End If
            If (indexC >= 0) Then
                col2 = path.Substring(indexC + 1, indexP - (indexC + 1))
                drawLink(row * cellSize, col * cellSize, row2 * cellSize, col2 * cellSize)
            Else
                col2 = -1
            End If
            indexP = path.IndexOf(")")
            indexC = path.IndexOf(",")
        End While

    End Sub
    ''' <summary>
    ''' Makes cell (y, x) agree with its four neighbours: where one side of a shared boundary has a
    ''' wall and the other does not, both get one, so walls are only ever added. U(3, 2) False with
    ''' D(2, 2) True ends with both True. The bounds tests keep it inside the rowMax by colMax grid.
    ''' </summary>
    Private Sub consistantGrid(ByVal y As Integer, ByVal x As Integer)
        If y > 0 Then
            If U(y, x) <> D(y - 1, x) Then
                D(y - 1, x) = True
                U(y, x) = True
            End If
        End If
        If x > 0 Then
            If L(y, x) <> R(y, x - 1) Then
                R(y, x - 1) = True
                L(y, x) = True
            End If
        End If
        If x < colMax - 1 Then
            If R(y, x) <> L(y, x + 1) Then
                L(y, x + 1) = True
                R(y, x) = True
            End If
        End If
        If y < rowMax - 1 Then
            If D(y, x) <> U(y + 1, x) Then
                U(y + 1, x) = True
                D(y, x) = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Adds a "Between y,x y2,x2;" entry for each side where this cell has a wall and its neighbour
    ''' has none. A mismatch the other way round is caught when the neighbour is checked, so a full
    ''' pass lists each one-sided wall once. Outer sides are never compared.
    ''' </summary>
    Private Sub checkGrid(ByVal y As Integer, ByVal x As Integer, ByRef gridErrors As String)
        If y > 0 Then
            If U(y, x) And Not D(y - 1, x) Then
                gridErrors = gridErrors & "Between " & y & "," & x & " " & y - 1 & "," & x & ";"
            End If
        End If
        If x > 0 Then
            If L(y, x) And Not R(y, x - 1) Then
                gridErrors = gridErrors & "Between " & y & "," & x & " " & y & "," & x - 1 & ";"
            End If
        End If
        If x < colMax - 1 Then
            If R(y, x) And Not L(y, x + 1) Then
                gridErrors = gridErrors & "Between " & y & "," & x & " " & y & "," & x + 1 & ";"
            End If
        End If
        If y < rowMax - 1 Then
            If D(y, x) And Not U(y + 1, x) Then
                gridErrors = gridErrors & "Between " & y & "," & x & " " & y + 1 & "," & x & ";"
            End If
        End If
    End Sub
    ''' <summary>
    ''' Overwrites all four flags of cell (y, x) from one digit; "9" gives a left and a bottom wall
    ''' and nothing else.
    ''' </summary>
    Private Sub createGrid(ByVal y As Integer, ByVal x As Integer, ByVal HEX As Char)
        Dim hexVal As Integer
        hexVal = hexValue(HEX)
        If hex1(hexVal) Then
            L(y, x) = True
        Else
            L(y, x) = False
        End If
        If hex2(hexVal) Then
            U(y, x) = True
        Else
            U(y, x) = False
        End If
        If hex4(hexVal) Then
            R(y, x) = True
        Else
            R(y, x) = False
        End If
        If hex8(hexVal) Then
            D(y, x) = True
        Else
            D(y, x) = False
        End If
    End Sub
    ''' <summary>
    ''' Sets up a maze from file text in Encrypt.Text: a "rows,cols" line, then one digit per cell.
    ''' It reads the sizes, removes the header from Encrypt.Text for good, resizes and clears the
    ''' arrays, fills them row by row, reports one-sided walls and puts the marker below the
    ''' entrance. Without a comma it stops before touching the arrays or loadError.
    ''' </summary>
    Private Sub createMaze()
        Dim masterColumn As String
        Dim EndOfLine As Integer
        Dim EndOfNumbers As Integer
        Dim gridErrors As String
        countLength = 0

        masterColumn = Encrypt.Text & vbCrLf

        cellSize = 20
        EndOfNumbers = Encrypt.Text.IndexOf(",")
        EndOfLine = Encrypt.Text.IndexOf(ControlChars.Cr)
        If Encrypt.Text.IndexOf(",") < 0 Then
            MessageBox.Show("Restart program...Maze not loaded correctly", "ERROR              ")
            Exit Sub
        End If

        loadError = False
        ' rowMax is the text before the comma and colMax the text from after the comma to the line
        ' end, both converted implicitly to Integer.
        rowMax = Encrypt.Text.Substring(0, EndOfNumbers)
        colMax = Encrypt.Text.Substring(EndOfNumbers + 1, EndOfLine - EndOfNumbers)
        ' + 2 skips the CR and the LF that end the header line.
        Encrypt.Text = Encrypt.Text.Substring(EndOfLine + 2)
        masterColumn = masterColumn.Substring(EndOfLine + 2)

        drawOutline()

        ' ReDim without Preserve gives fresh all-False arrays of (rowMax + 3) by (colMax + 3)
        ' entries, so nothing of an earlier maze remains and the spare row below the grid reads as
        ' open.
        ReDim U(rowMax + 2, colMax + 2)
        ReDim D(rowMax + 2, colMax + 2)
        ReDim L(rowMax + 2, colMax + 2)
        ReDim R(rowMax + 2, colMax + 2)

        ' Row y takes the first colMax characters of the working copy; the copy then moves past
        ' the next CR and its LF.
        For y = 0 To rowMax - 1
            For x = 0 To colMax - 1
                createGrid(y, x, CChar(masterColumn.Substring(x, 1)))
            Next
            EndOfNumbers = masterColumn.IndexOf(ControlChars.Cr)
            If (EndOfNumbers >= 0) Then
                masterColumn = masterColumn.Substring(EndOfNumbers + 2)
            Else
                MessageBox.Show(masterColumn, "No End Of Line Found")
            End If
        Next
        ' Checking waits until every cell is filled, because checkGrid compares each cell with
        ' neighbours in later rows and columns too.
        gridErrors = ""
        For y = 0 To rowMax - 1
            rowOffset = y * colMax
            For x = 0 To colMax - 1
                checkGrid(y, x, gridErrors)
            Next
        Next
        If (gridErrors <> "") Then
            MessageBox.Show(gridErrors, " ERRORS FOUND: ")
        End If
        ' The marker starts at column 0 in row markerRow = rowMax, outside the grid, and enters with
        ' the first Up.
        markerCol = 0
        markerRow = rowMax
        loadError = False
    End Sub

    ''' <summary>
    ''' Digs a passage by a random walk from (row, col) to the exit cell (0, colMax - 1). Each draw
    ''' of 0 to 5 means 0 left, 1 or 2 up, 3 or 4 right, 5 down, so up and right are twice as likely
    ''' as left and down and the walk drifts toward the exit. A draw whose move would leave the grid
    ''' does nothing, and crossing a boundary clears its wall on both cells. The loop ends only on
    ''' the exit cell.
    ''' </summary>
    Private Sub tipsyDozer(row As Integer, col As Integer)
        Dim dozerStep As Integer
        ' Visual Basic names ignore case, so this local r hides the R wall array, which is why the
        ' right walls are reached as Me.R here.
        Dim r As Random
        r = New Random
        While (row > 0 Or col < colMax - 1)
            dozerStep = r.Next(0, 6)
            If (dozerStep = 0 And col > 0) Then
                If L(row, col) Then
                    L(row, col) = False
                    ' col changes before the right wall is cleared, so Me.R(row, col) is the right
                    ' side of the cell just entered, the side shared with the cell left behind.
                    col = col - 1
                    Me.R(row, col) = False
                Else
                    col = col - 1
                End If
            ElseIf (dozerStep > 0 And dozerStep < 3 And row > 0) Then
                If U(row, col) Then
                    U(row, col) = False
                    row = row - 1
                    D(row, col) = False
                Else
                    row = row - 1
                End If
            ElseIf (dozerStep >= 3 And dozerStep < 5 And col < colMax - 1) Then
                If Me.R(row, col) Then
                    Me.R(row, col) = False
                    col = col + 1
                    L(row, col) = False
                Else
                    col = col + 1
                End If
            ElseIf (dozerStep >= 5 And row < rowMax - 1) Then
                If D(row, col) Then
                    D(row, col) = False
                    row = row + 1
                    U(row, col) = False
                Else
                    row = row + 1
                End If
            Else
            End If
        End While
        ' Rebuilt from the arrays so the movement buttons, which redraw cells from the text, show
        ' the dug passage.
        Encrypt.Text = ""
        For y = 0 To rowMax - 1
            For x = 0 To colMax - 1
                Encrypt.Text = Encrypt.Text & newHex(y, x)
            Next
            Encrypt.Text = Encrypt.Text & vbCrLf
        Next
    End Sub
    ''' <summary>
    ''' Walks the maze by the left-hand rule from the entrance cell (rowMax - 1, 0), as if just
    ''' entered from below. It returns True on reaching the exit cell and False on stepping back out
    ''' to row rowMax. directionTheLine holds the side the walk came in through, as the direction
    ''' field does, and each branch tries turning left, then straight, then right, then back. bigRow
    ''' and bigCol record the cell with the largest column minus row, where randomMaze_Click starts
    ''' digging.
    ''' </summary>
    Function checkPath(ByRef bigRow As Integer, ByRef bigCol As Integer) As Boolean
        Dim rowsWinding As Integer
        Dim colsWinding As Integer
        Dim largestDif As Integer
        Dim directionTheLine As Char
        directionTheLine = "D"
        ' Below any reachable difference, so the first cell checked always replaces it; in an 8 by
        ' 8 grid the start scores 0 - 7 = -7 against -8.
        bigRow = -rowMax
        bigCol = 0
        largestDif = -rowMax
        rowsWinding = rowMax - 1
        colsWinding = 0

        While Not (rowsWinding = 0 And colsWinding = colMax - 1)
            ' Only a strictly larger difference replaces the record, so among equal scores the
            ' first cell visited is kept.
            If colsWinding - rowsWinding > largestDif Then
                bigRow = rowsWinding
                bigCol = colsWinding
                largestDif = colsWinding - rowsWinding
            End If
            If directionTheLine = "L" Then
                If Not U(rowsWinding, colsWinding) Then
                    rowsWinding = rowsWinding - 1
                    directionTheLine = "D"
                ElseIf Not R(rowsWinding, colsWinding) Then
                    colsWinding = colsWinding + 1
                    directionTheLine = "L"
                ElseIf Not D(rowsWinding, colsWinding) Then
                    rowsWinding = rowsWinding + 1
                    directionTheLine = "U"
                Else
                    colsWinding = colsWinding - 1
                    directionTheLine = "R"
                End If
            ElseIf directionTheLine = "U" Then
                If Not R(rowsWinding, colsWinding) Then
                    colsWinding = colsWinding + 1
                    directionTheLine = "L"
                ElseIf Not D(rowsWinding, colsWinding) Then
                    rowsWinding = rowsWinding + 1
                    directionTheLine = "U"
                ElseIf Not L(rowsWinding, colsWinding) Then
                    colsWinding = colsWinding - 1
                    directionTheLine = "R"
                Else
                    rowsWinding = rowsWinding - 1
                    directionTheLine = "D"
                End If
            ElseIf directionTheLine = "D" Then
                If Not L(rowsWinding, colsWinding) Then
                    colsWinding = colsWinding - 1
                    directionTheLine = "R"
                ElseIf Not U(rowsWinding, colsWinding) Then
                    rowsWinding = rowsWinding - 1
                    directionTheLine = "D"
                ElseIf Not R(rowsWinding, colsWinding) Then
                    colsWinding = colsWinding + 1
                    directionTheLine = "L"
                Else
                    rowsWinding = rowsWinding + 1
                    directionTheLine = "U"
                End If
            ElseIf directionTheLine = "R" Then
                If Not D(rowsWinding, colsWinding) Then
                    rowsWinding = rowsWinding + 1
                    directionTheLine = "U"
                ElseIf Not L(rowsWinding, colsWinding) Then
                    colsWinding = colsWinding - 1
                    directionTheLine = "R"
                ElseIf Not U(rowsWinding, colsWinding) Then
                    rowsWinding = rowsWinding - 1
                    directionTheLine = "D"
                Else
                    colsWinding = colsWinding + 1
                    directionTheLine = "L"
                End If
            Else
                MessageBox.Show("Error in direction", "ERROR          ")
            End If

            ' Row rowMax, column 0 is the spare spot below the entrance, open because the arrays
            ' were cleared; reaching it means the walk came all the way back out.
            If rowsWinding = rowMax And colsWinding = 0 Then
                Return False
            End If
        End While
        If rowsWinding = 0 And colsWinding = colMax - 1 Then
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Builds a random maze of the size in rowBox and colBox, 8 by 8 when a box is empty. Each cell
    ''' first gets a random digit; then every shared side keeps a wall if either neighbour had one,
    ''' the border is walled, and the bottom of the entrance cell and the top of the exit cell are
    ''' opened. If checkPath's wall walk cannot reach the exit, tipsyDozer digs from the walk's
    ''' furthest point. Encrypt.Text is rebuilt from the arrays after each stage.
    ''' </summary>
    Private Sub randomMaze_Click(ByVal sender As Object, ByVal e As EventArgs) Handles randomMaze.Click
        Dim theChar As Char
        Dim hexVal As Integer
        Dim r As New Random
        Dim bigRow As Integer
        Dim bigCol As Integer
        Dim gridErrors As String
        cellSize = 20
        countLength = 0

        If (rowBox.Text = "") Then
            rowMax = 8

        Else
            rowMax = rowBox.Text
        End If
        If (colBox.Text = "") Then
            colMax = 8

        Else
            colMax = colBox.Text
        End If
        ' Arrays are cleared and sized for the new grid before any cell is set; Me.R is needed
        ' because the local Random r hides R.
        ReDim U(rowMax + 2, colMax + 2)
        ReDim D(rowMax + 2, colMax + 2)
        ReDim L(rowMax + 2, colMax + 2)
        ReDim Me.R(rowMax + 2, colMax + 2)

        'create a random maze
        For row = 0 To rowMax - 1
            For col = 0 To colMax - 1
                ' Next(0, 16) gives 0 to 15, one of the sixteen wall combinations, turned into its
                ' digit the way newHex does.
                hexVal = r.Next(0, 16)
                If hexVal < 10 Then
                    theChar = Chr(48 + hexVal)
                Else
                    theChar = Chr(65 + hexVal - 10)
                End If
                createGrid(row, col, theChar)
                Encrypt.Text = Encrypt.Text & theChar
            Next
            Encrypt.Text = Encrypt.Text & vbCrLf
        Next
        ' The text is discarded and regenerated from the arrays with newHex, the form every later
        ' rebuild uses.
        Encrypt.Text = ""
        For row = 0 To rowMax - 1

            For col = 0 To colMax - 1
                Encrypt.Text = Encrypt.Text & newHex(row, col)
            Next
            Encrypt.Text = Encrypt.Text & vbCrLf
        Next

        'make the walls of the nodes relationally consistent
        For row = 0 To rowMax - 1
            For col = 0 To colMax - 1
                consistantGrid(row, col)
            Next
        Next
        Encrypt.Text = ""
        For y = 0 To rowMax - 1
            rowOffset = y * colMax
            For x = 0 To colMax - 1
                Encrypt.Text = Encrypt.Text & newHex(y, x)
            Next
            Encrypt.Text = Encrypt.Text & vbCrLf
        Next

        ' consistantGrid never touches outer sides, so the border is walled in here as a separate
        ' step.
        For y = 0 To rowMax - 1
            L(y, 0) = True
            Me.R(y, colMax - 1) = True
        Next
        For x = 0 To colMax - 1
            U(0, x) = True
            D(rowMax - 1, x) = True
        Next

        Encrypt.Text = ""
        For y = 0 To rowMax - 1
            For x = 0 To colMax - 1
                Encrypt.Text = Encrypt.Text & newHex(y, x)
            Next
            Encrypt.Text = Encrypt.Text & vbCrLf
        Next
        'break down the walls in from entrance and exit
        D(rowMax - 1, 0) = False
        U(0, colMax - 1) = False
        Encrypt.Text = ""
        For y = 0 To rowMax - 1
            rowOffset = y * colMax
            For x = 0 To colMax - 1
                Encrypt.Text = Encrypt.Text & newHex(y, x)
            Next
            Encrypt.Text = Encrypt.Text & vbCrLf
        Next

        ' checkGrid skips outer sides, so the border and the two openings add no entries here.
        gridErrors = ""
        For y = 0 To rowMax - 1
            rowOffset = y * colMax
            For x = 0 To colMax - 1
                checkGrid(y, x, gridErrors)
            Next
        Next
        If (gridErrors <> "") Then
            MessageBox.Show(gridErrors, " ERRORS FOUND: ")
        End If

        markerCol = 0
        markerRow = rowMax
        ' checkPath fills bigRow and bigCol even when it fails, and that cell was reached from the
        ' entrance, so the passage dug from it links the entrance to the exit.
        If checkPath(bigRow, bigCol) = False Then
            tipsyDozer(bigRow, bigCol)
            MessageBox.Show("Enter the Maze, if you dare!", "MAZE READY")
        Else
            MessageBox.Show("Begin your exploration!", "MAZE READY")
        End If
        ' From here Button1_Click may draw the maze.
        loadError = False
        drawOutline()
    End Sub






    ''' <summary>
    ''' Best route found so far by shortPath and its length in pairs; callers reset both before each
    ''' search, and the length also serves as the pruning bound.
    ''' </summary>
    Dim shortestPath As String
    Dim shortestLength As Integer

    ''' <summary>
    ''' Depth-first search for the shortest route to (-1, colMax - 1), the spot above the exit cell.
    ''' path is the chain of "(row,col)" pairs so far and length its pair count. distance is the
    ''' number of steps left with no walls in the way: from (7, 0) in an 8 by 8 grid it is 1 + 7 + 7
    ''' - 0 = 15, so the best possible result there is 1 + 15 = 16. At (-1, colMax - 1) distance is
    ''' 0 and a shorter path replaces the best.
    ''' </summary>
    Sub shortPath(ByVal row As Integer, ByVal col As Integer, ByVal path As String, ByVal length As Integer, ByVal direction As Char)
        Dim distance As Integer
        distance = 1 + row + colMax - 1 - col

        If distance = 0 Then
            If length < shortestLength Then
                shortestPath = path
                shortestLength = length
            End If

        Else

            ' go up
            If Not U(row, col) And direction <> "D" And path.IndexOf("(" & (row - 1) & "," & col & ")") < 0 _
             And length + distance < shortestLength Then
                shortPath(row - 1, col, path & "(" & (row - 1) & "," & col & ")", length + 1, "U")
            Else
            End If

            ' go right
            If Not R(row, col) And direction <> "L" And path.IndexOf("(" & row & "," & col + 1 & ")") < 0 _
             And length + distance < shortestLength Then
                shortPath(row, col + 1, path & "(" & row & "," & col + 1 & ")", length + 1, "R")
            Else
            End If

            ' go down
            If Not D(row, col) And direction <> "U" And path.IndexOf("(" & (row + 1) & "," & col & ")") < 0 _
             And length + distance < shortestLength Then
                shortPath(row + 1, col, path & "(" & (row + 1) & "," & col & ")", length + 1, "D")
            Else
            End If

            ' go left
            If Not L(row, col) And direction <> "R" And path.IndexOf("(" & row & "," & col - 1 & ")") < 0 _
             And length + distance < shortestLength Then
                shortPath(row, col - 1, path & "(" & row & "," & col - 1 & ")", length + 1, "L")
            Else
            End If
        End If

    End Sub

    ''' <summary>
    ''' Seeds the search with the entrance cell as a one-pair path of length 1 and direction "U", as
    ''' if just entered from below, which also stops it from stepping down through the open
    ''' entrance. Then shows the best length and pair chain and draws them.
    ''' </summary>
    Private Sub cheatButton_Click(sender As Object, e As EventArgs) Handles cheatButton.Click
        shortestPath = "(" & rowMax - 1 & "," & 0 & ")"
        ' rowMax * colMax * 10 is longer than any path visiting each cell at most once, so the
        ' first route found replaces it; for 8 by 8 it is 640. If no route exists this value is
        ' what gets shown.
        shortestLength = rowMax * colMax * 10
        shortPath(rowMax - 1, 0, shortestPath, 1, "U")
        MessageBox.Show(" Shortest path is of length--" & shortestLength & " " & shortestPath, "All paths considered")
        drawShortPath(shortestPath)

    End Sub
    ''' <summary>
    ''' Moves the marker up one cell when the top of its cell is open. The old star is painted over
    ''' in white, the press is counted whether or not it succeeds, and a red star is drawn at the
    ''' new or unchanged place. From the waiting spot it enters cell (rowMax - 1, 0), whose
    ''' spare-row entry in U is never set. Leaving row 0 ends the game.
    ''' </summary>
    Private Sub ButtonUp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonUp.Click
        ' After the exit the marker stays at row -1, where the buttons have nothing to move.
        If markerRow < 0 Then Exit Sub
        Dim g As Graphics
        g = PicBox.CreateGraphics
        countLength = countLength + 1
        ' The marker sits a quarter cell in from the cell's left edge and half a cell above its
        ' bottom edge.
        Dim starX As Integer = (markerCol + 2) * cellSize + (cellSize / 4)
        Dim starY As Integer = (markerRow + 2) * cellSize - (cellSize / 2)

        g.DrawString("*", Me.Font, Brushes.White, starX, starY)
        If U(markerRow, markerCol) Then
            MessageBox.Show("There is a wall there!", " OOPS! ")
        Else
            markerRow = markerRow - 1
            starY = (markerRow + 2) * cellSize - (cellSize / 2)
        End If
        g.DrawString("*", Me.Font, Brushes.Red, starX, starY)
        ' Scoring reruns the cheat search. Both counts start at the entrance cell and add one per
        ' step, so a perfect run scores 100 percent; a best of 16 against 20 presses gives 80%.
        If markerRow < 0 Then
            MessageBox.Show("You took " & countLength & " steps to get out", " You have exited the maze!            ")
            shortestPath = "(" & rowMax - 1 & "," & 0 & ")"
            shortestLength = rowMax * colMax * 10
            shortPath(rowMax - 1, 0, shortestPath, 1, "U")
            ' The second message appears when the player took no more steps than the route the
            ' search found.
            If shortestLength < countLength Then
                MessageBox.Show(" Shortest path I found is of length--" & shortestLength & _
                                " " & vbCrLf & "Your grade is:" & (100 * shortestLength / countLength) & "%", "YOUR SCORE")

            Else
                MessageBox.Show(" Shortest path I found is of length--" & shortestLength & _
                               " " & vbCrLf & "Your grade is:" & (100 * shortestLength / countLength) & "%", "WOW")
            End If
        Else

            ' Encrypt.Text is read as lines of colMax + 2 characters: the hex characters followed
            ' by CR LF, with no header line. createMaze removes the header before play.
            drawBox(markerRow * cellSize, markerCol * cellSize, Encrypt.Text.Substring(markerRow * (colMax + 2) + markerCol, 1))
            direction = "D"
        End If
    End Sub
    ''' <summary>
    ''' Moves the marker right when the right side of its cell is open. While the marker waits below
    ''' the grid it refuses, since only Up leads into the entrance.
    ''' </summary>
    Private Sub ButtonRight_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonRight.Click
        If markerRow < 0 Then Exit Sub
        Dim g As Graphics
        g = PicBox.CreateGraphics
        countLength = countLength + 1
        Dim starX As Integer = (markerCol + 2) * cellSize + (cellSize / 4)
        Dim starY As Integer = (markerRow + 2) * cellSize - (cellSize / 2)

        g.DrawString("*", Me.Font, Brushes.White, starX, starY)
        ' markerRow >= rowMax means the marker is still below the grid, where only Up can move it in.
        If markerRow >= rowMax Then
            MessageBox.Show("MUST go in using UP (^)", "ERROR")
        Else
            If R(markerRow, markerCol) Then
                MessageBox.Show("There is a wall there!", " OOPS! ")
            Else
                markerCol = markerCol + 1
                starX = (markerCol + 2) * cellSize + (cellSize / 4)
            End If
            g.DrawString("*", Me.Font, Brushes.Red, starX, starY)
            ' Redrawing the entered cell reveals the maze as the marker visits it; in an 8-column
            ' maze, row 1, column 3 is character 1 * 10 + 3 = 13.
            drawBox(markerRow * cellSize, markerCol * cellSize, Encrypt.Text.Substring(markerRow * (colMax + 2) + markerCol, 1))
            direction = "L"
        End If
    End Sub

    ''' <summary>
    ''' Moves down only when the bottom of the cell is open and the marker is above the last row.
    ''' The second test stops the marker from walking back out through the open entrance cell, and
    ''' it also refuses at the waiting spot, whose D entry is open.
    ''' </summary>
    Private Sub ButtonDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonDown.Click
        If markerRow < 0 Then Exit Sub
        Dim g As Graphics
        g = PicBox.CreateGraphics
        countLength = countLength + 1
        Dim starX As Integer = (markerCol + 2) * cellSize + (cellSize / 4)
        Dim starY As Integer = (markerRow + 2) * cellSize - (cellSize / 2)

        g.DrawString("*", Me.Font, Brushes.White, starX, starY)
        If D(markerRow, markerCol) Then
            MessageBox.Show("There is a wall there!", " OOPS! ")
            g.DrawString("*", Me.Font, Brushes.Red, starX, starY)
        ElseIf markerRow >= rowMax - 1 Then
            MessageBox.Show("You can't go out there!", " OOPS! ")
        Else
            markerRow = markerRow + 1
            starY = (markerRow + 2) * cellSize - (cellSize / 2)
            g.DrawString("*", Me.Font, Brushes.Red, starX, starY)
            drawBox(markerRow * cellSize, markerCol * cellSize, Encrypt.Text.Substring(markerRow * (colMax + 2) + markerCol, 1))
            direction = "U"
        End If
    End Sub

    ''' <summary>
    ''' Works like ButtonRight_Click for the left side, except that a wall redraws the star where it
    ''' was.
    ''' </summary>
    Private Sub ButtonLeft_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonLeft.Click
        If markerRow < 0 Then Exit Sub
        Dim g As Graphics
        g = PicBox.CreateGraphics
        countLength = countLength + 1
        Dim starX As Integer = (markerCol + 2) * cellSize + (cellSize / 4)
        Dim starY As Integer = (markerRow + 2) * cellSize - (cellSize / 2)

        g.DrawString("*", Me.Font, Brushes.White, starX, starY)
        If markerRow >= rowMax Then
            MessageBox.Show("MUST go in using UP (^)", "ERROR")
        ElseIf L(markerRow, markerCol) Then
            MessageBox.Show("There is a wall there!", " OOPS! ")
            g.DrawString("*", Me.Font, Brushes.Red, starX, starY)
        Else
            markerCol = markerCol - 1
            starX = (markerCol + 2) * cellSize + (cellSize / 4)

            g.DrawString("*", Me.Font, Brushes.Red, starX, starY)
            drawBox(markerRow * cellSize, markerCol * cellSize, Encrypt.Text.Substring(markerRow * (colMax + 2) + markerCol, 1))
            direction = "R"
        End If
    End Sub


    ''' <summary>
    ''' Makes one left-hand-rule move with checkPath's turn order: from the side the marker came in
    ''' through it tries its left, then straight ahead, then right, then back. Each choice calls a
    ''' movement button, so steps are counted and drawn as if pressed by hand; at the waiting spot
    ''' it just enters with Up.
    ''' </summary>
    Private Sub followLeftButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles followLeftButton.Click
        If markerRow < 0 Then Exit Sub
        If markerRow >= rowMax Then
            ButtonUp_Click(sender, e)
        ElseIf direction = "L" Then
            If U(markerRow, markerCol) = False Then
                ButtonUp_Click(sender, e)
            ElseIf R(markerRow, markerCol) = False Then
                ButtonRight_Click(sender, e)
            ElseIf D(markerRow, markerCol) = False Then
                ButtonDown_Click(sender, e)
            Else
                ButtonLeft_Click(sender, e)
            End If
        ElseIf direction = "U" Then
            If R(markerRow, markerCol) = False Then
                ButtonRight_Click(sender, e)
            ElseIf D(markerRow, markerCol) = False Then
                ButtonDown_Click(sender, e)
            ElseIf L(markerRow, markerCol) = False Then
                ButtonLeft_Click(sender, e)
            Else
                ButtonUp_Click(sender, e)
            End If

        ElseIf direction = "D" Then
            If L(markerRow, markerCol) = False Then
                ButtonLeft_Click(sender, e)
            ElseIf U(markerRow, markerCol) = False Then
                ButtonUp_Click(sender, e)
            ElseIf R(markerRow, markerCol) = False Then
                ButtonRight_Click(sender, e)
            Else
                ButtonDown_Click(sender, e)
            End If
        ElseIf direction = "R" Then
            If D(markerRow, markerCol) = False Then
                ButtonDown_Click(sender, e)
            ElseIf L(markerRow, markerCol) = False Then
                ButtonLeft_Click(sender, e)
            ElseIf U(markerRow, markerCol) = False Then
                ButtonUp_Click(sender, e)
            Else
                ButtonRight_Click(sender, e)
            End If
        Else
            MessageBox.Show("Error in direction", "ERROR          ")
        End If

    End Sub

    ''' <summary>
    ''' The right-hand version, trying right, straight, left, then back; after entering from the
    ''' left ("L") it tries down, right, up, then left.
    ''' </summary>
    Private Sub followRightButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles followRightButton.Click
        If markerRow < 0 Then Exit Sub
        If markerRow >= rowMax Then
            ButtonUp_Click(sender, e)
        ElseIf direction = "L" Then
            If D(markerRow, markerCol) = False Then
                ButtonDown_Click(sender, e)
            ElseIf R(markerRow, markerCol) = False Then
                ButtonRight_Click(sender, e)
            ElseIf U(markerRow, markerCol) = False Then
                ButtonUp_Click(sender, e)
            Else
                ButtonLeft_Click(sender, e)
            End If
        ElseIf direction = "U" Then
            If L(markerRow, markerCol) = False Then
                ButtonLeft_Click(sender, e)
            ElseIf D(markerRow, markerCol) = False Then
                ButtonDown_Click(sender, e)
            ElseIf R(markerRow, markerCol) = False Then
                ButtonRight_Click(sender, e)
            Else
                ButtonUp_Click(sender, e)
            End If

        ElseIf direction = "D" Then
            If R(markerRow, markerCol) = False Then
                ButtonRight_Click(sender, e)
            ElseIf U(markerRow, markerCol) = False Then
                ButtonUp_Click(sender, e)
            ElseIf L(markerRow, markerCol) = False Then
                ButtonLeft_Click(sender, e)
            Else
                ButtonDown_Click(sender, e)
            End If


        ElseIf direction = "R" Then
            If U(markerRow, markerCol) = False Then
                ButtonUp_Click(sender, e)
            ElseIf L(markerRow, markerCol) = False Then
                ButtonLeft_Click(sender, e)
            ElseIf D(markerRow, markerCol) = False Then
                ButtonDown_Click(sender, e)
            Else
                ButtonRight_Click(sender, e)
            End If

        Else
            MessageBox.Show("Error in direction", "ERROR          ")
        End If

    End Sub

    ''' <summary>
    ''' Reads the chosen file into Encrypt.Text, ending every line with CR LF whatever line ends the
    ''' file used, then hands it to createMaze to parse the header and fill the arrays. Cancelling
    ''' the dialog leaves the current maze as it was.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button3.Click
        Dim streamReader As System.IO.StreamReader
        Dim theLine As String

        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        Encrypt.Text = ""
        streamReader = System.IO.File.OpenText(OpenFileDialog1.FileName)
        Do While Not streamReader.EndOfStream()
            theLine = streamReader.ReadLine()
            Encrypt.Text = Encrypt.Text & theLine & vbCrLf
        Loop
        streamReader.Close()
        MessageBox.Show("You may start!", "The maze is loaded...     ")
        createMaze()

    End Sub

    ''' <summary>
    ''' The "rows,cols" header is the maze's own size, rowMax and colMax. Every line
    ''' of Encrypt.Text, including the last, must end in CR LF, as the rebuilds in randomMaze_Click
    ''' and tipsyDozer produce.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button4.Click
        Dim theLine As String
        Dim streamWriter As System.IO.StreamWriter
        Dim countLines As Integer

        If SaveFileDialog1.ShowDialog() <> DialogResult.OK Then
            Exit Sub
        End If
        theLine = Encrypt.Text
        streamWriter = System.IO.File.CreateText(SaveFileDialog1.FileName)

        ' The header comes from rowMax and colMax rather than the text, since createMaze has
        ' already cut the loaded header away.
        streamWriter.WriteLine(rowMax & "," & colMax)
        ' Each pass writes the text up to the next CR and skips the CR LF, giving one line per row
        ' after the header, the layout Button3_Click reads back.
        Do Until theLine = ""
            countLines = theLine.IndexOf(ControlChars.Cr)
            streamWriter.WriteLine(theLine.Substring(0, countLines))
            theLine = theLine.Substring(countLines + 2)
        Loop
        streamWriter.Close()
    End Sub

    ''' <summary>
    ''' Shows the playing instructions in one message box, built by appending one line at a time.
    ''' </summary>
    Private Sub ButtonHelp_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonHelp.Click
        Dim note As String
        note = ""
        note = note & "This is a maze solving program." & vbCrLf
        note = note & "EITHER load a maze from an existing file OR generate a new, random maze." & vbCrLf
        note = note & "To generate a random maze, specify how many rows and columns." & vbCrLf
        note = note & "Use Cursor controls '<','^','>','V' to move through the maze." & vbCrLf
        note = note & "(Using follow left and follow right are too easy)" & vbCrLf
        note = note & "Entrance is at bottom left; exit is at top right." & vbCrLf
        note = note & "Some think it is almost cheating to draw the maze before you are done." & vbCrLf
        note = note & "If you wish, you may save the maze to a file so you or a friend can run it again." & vbCrLf
        note = note & "We think this program is AMAZING!!!" & vbCrLf
        note = note & "(Please exit and re-run the program to do a new maze)" & vbCrLf
        note = note & "" & vbCrLf
        note = note & "(CHEAT draws the shortest path through the maze.)" & vbCrLf
        MessageBox.Show(note, " How to Play: ")
    End Sub
End Class
