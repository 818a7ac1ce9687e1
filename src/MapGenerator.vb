' Builds a 128 by 128 height grid and its placed objects by running a line-based script. Generate
' resets the shared state and calls RunScript, which splits the script into lines, picks a handler
' by each line's first two characters, and calls the land, smoothing, base, follower, scenery and
' object routines with values drawn by RandomRange from each parameter's low/high pair. Every
' routine reads and writes the shared Cells grid: 0 is empty, nonzero counts as land, and -1 marks
' outline cells that AddLandmass draws and FillLand turns into a height. IsFarFromBases only sees
' bases already stored, so base lines must come before the placement lines they should keep clear
' of. Failures travel through HasError and ErrorMessage, which RunScript checks after each line,
' and AnalyzeIslands writes the final report into Summary when the script turns auto-levelling on.
Imports MTV3D65


Public NotInheritable Class MapGenerator
    ''' <summary>
    ''' Filled by BuildHeader, which writes indexes up to 98, so the caller must allocate at least
    ''' 99 bytes before that call.
    ''' </summary>
    Public HeaderBytes() As Byte
    ''' <summary>
    ''' PlayerCount comes from Generate; when it is 0, the players script line draws one at random.
    ''' It also bounds the number of bases placed and the players IsFarFromBases checks.
    ''' </summary>
    Public PlayerCount As Integer, ScriptText As String, ErrorMessage As String
    ''' <summary>
    ''' Progress is mStep as a whole percentage of ProgressMax, kept by UpdateProgress.
    ''' </summary>
    Public HasError As Boolean, Progress As Integer, ProgressMax As Integer
    ''' <summary>
    ''' LogText gains one entry per handled script line; Summary is only filled by AnalyzeIslands.
    ''' </summary>
    Public LogText As String, Summary As String
    ''' <summary>
    ''' Heights indexed (x, y). Generate re-dims this to 0..128 on each axis, so index 128 is valid
    ''' even though the routines work on 0..127.
    ''' </summary>
    Public Cells(127, 127) As Long
    ''' <summary>
    ''' Once mStopped is set, PlaceObject ignores every call until Generate clears it.
    ''' </summary>
    Private mSeed As Long, mStopped As Boolean
    ''' <summary>
    ''' These counters feed the summary report; mLandCount is recounted by each placement call for
    ''' its own box.
    ''' </summary>
    Private mObjectCount As Integer, mLandCount As Integer, mFollowerCount As Integer, mSceneryCount As Integer, mObjectsPlaced As Integer
    ''' <summary>
    ''' Each mIslandSizes row holds (label, cell count), with row 0 used as swap space by the sort;
    ''' mIslandIds holds the island label of each cell.
    ''' </summary>
    Private mIslandSizes(17000, 1) As Integer, mIslandCount As Integer, mIslandIds(127, 127) As Integer, mLandCells As Long
    ''' <summary>
    ''' Base (x, y) per player 0..3, read by IsFarFromBases; (0, 0) means not placed or not found.
    ''' </summary>
    Private mBasePositions(3, 1) As Integer, mCurrentBase As Integer, mGenerating As Boolean
    Private mReserved As Boolean, mObjectId As Integer, mTitle As String, mInfoData As String, mInfoOthers As String
    ''' <summary>
    ''' mParams rows 1..12 hold the (low, high) text pairs from ParseParams; row 0 is not used.
    ''' </summary>
    Private mAutoLevel As Boolean, mAutoSecurity As Boolean, mCurrentLine As String, mParams(12, 1) As String, mStep As Integer, mBasesPlaced As Integer
    ''' <summary>
    ''' These loop counters are fields, not locals, and IsFarFromBases overwrites them on every
    ''' call.
    ''' </summary>
    Private mLoopX As Integer, mLoopY As Integer, mLoopPlayer As Integer

    ''' <summary>
    ''' Runs after each unit of work. mStep stops at ProgressMax, so Progress never passes 100.
    ''' DoEvents lets the form repaint and handle input during long loops. Example: with ProgressMax
    ''' 200 and mStep 50, Progress is 50*100\200 = 25.
    ''' </summary>
    Private Sub UpdateProgress()
        If mStep < ProgressMax Then
            mStep += 1
            Progress = CByte(mStep * 100 \ ProgressMax)
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Uniform integer from low to high inclusive: Rnd is in [0,1), so the span count times Rnd,
    ''' plus low, is floored by Int. Example: low 3, high 5, Rnd 0.7 gives Int(3*0.7+3) = Int(5.1) =
    ''' 5. When high is below low, the span is zero or negative and results fall between high+1 and
    ''' low.
    ''' </summary>
    Public Function RandomRange(ByVal low As Integer, ByVal high As Integer) As Integer
        Dim value As Integer
        value = CInt(Int((high - low + 1) * CDbl(Rnd()) + low))
        Return value
    End Function

    ''' <summary>
    ''' Marks one landmass as -1 cells inside the box x1..x2, y1..y2, then calls FillLand, which
    ''' closes the outline and gives it the height. Shape 1 joins random points with wandering
    ''' walks, shape 2 fills the whole box, and any other shape walks outward from a centre until it
    ''' has marked about a circle's area of cells.
    ''' </summary>
    Private Sub AddLandmass(ByVal shape As Integer, ByVal size As Integer, ByVal height As Integer, ByVal minPoints As Integer, ByVal maxPoints As Integer, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Const MaxPointCount As Integer = 256
        ' Row 0 of points is the centre and rows 1 and up are outline points; row 1 of current is
        ' the walker's position.
        Dim index As Integer, stepNo As Integer, target As Integer, dx As Integer, dy As Integer, area As Integer, pointCount As Byte, current(1, 1) As Integer, points(MaxPointCount - 1, 1) As Integer, cx As Integer, cy As Integer, roll As Integer, filled As Integer, direction As String

        ' A start corner beyond the grid is rejected with a message; otherwise the start corner is
        ' clamped into 0..127.
        If x1 > 128 Or y1 > 128 Then
            MsgBox(StringResolver.DecodeString(1445700421), MsgBoxStyle.OkOnly, Nothing)
            Exit Sub
        End If
        If x1 > 127 Then x1 = 127
        If x1 < 0 Then x1 = 0
        If y1 > 127 Then y1 = 127
        If y1 < 0 Then y1 = 0

        ' Swaps the corners so that x1 <= x2 and y1 <= y2; each single-line If runs all of its
        ' colon-joined statements only when the test holds.
        If x1 > x2 Then cx = x2 : x2 = x1 : x1 = cx
        If y1 > y2 Then cy = y2 : y2 = y1 : y1 = cy

        ' Size cannot exceed the box's shorter side, so the centre ranges used by the walking
        ' shape stay inside the box.
        If size > (x2 - x1) Then size = x2 - x1
        If size > (y2 - y1) Then size = y2 - y1

        ' Area of a circle with diameter size, used as the cell target for the walking shape. The
        ' integer division happens first: size 10 gives 100\4 = 25, times 3.1415925 is 78.5, which
        ' CInt rounds to 79.
        area = CInt(3.1415925F * (size * size \ 4))

        Select Case shape
            Case 1
                If minPoints < 3 Then minPoints = 3
                If maxPoints > 40 Then maxPoints = 40
                ' Between 3 and 40 outline points; the clamps keep the count within the 256-row
                ' points table.
                pointCount = CByte(RandomRange(minPoints, maxPoints))
                points(0, 0) = RandomRange(x1, x2)
                points(0, 1) = RandomRange(y1, y2)
                ' Each outline coordinate is drawn again until it lies within size of the centre
                ' on that axis.
                For index = 1 To pointCount
                    Do
                        points(index, 0) = RandomRange(x1, x2)
                    Loop While Math.Abs(points(index, 0) - points(0, 0)) > size
                    Do
                        points(index, 1) = RandomRange(y1, y2)
                    Loop While Math.Abs(points(index, 1) - points(0, 1)) > size
                Next
                ' The walker starts at the centre. The centre is set to 15, not -1, so FillLand
                ' leaves it alone unless a walk passes over it.
                current(1, 0) = points(0, 0)
                current(1, 1) = points(0, 1)
                Cells(points(0, 0), points(0, 1)) = 15
                For index = 1 To pointCount
                    ' The target is the next outline point, and the last leg returns to the
                    ' centre: with 5 points, the legs aim at points 1, 2, 3, 4 and then 0.
                    target = index Mod pointCount
                    ' Each leg takes at most 32000 steps and ends early when the walker lands on
                    ' its target.
                    For stepNo = 1 To 32000
                        cx = current(1, 0)
                        cy = current(1, 1)
                        ' Outside the box the roll is forced to 99, so the next step always heads
                        ' toward the target.
                        If cx < x1 Or cx > x2 Or cy < y1 Or cy > y2 Then
                            roll = 99
                        Else
                            roll = RandomRange(0, 99)
                        End If
                        ' A roll under 40 takes a random step: roll Mod 9 picks one of eight
                        ' directions, with 0 and 8 both going to the Case Else step. The other 60
                        ' percent of rolls steer toward the target.
                        Select Case roll
                            Case Is < 40
                                Select Case (roll Mod 9)
                                    Case 1
                                        cx += 1
                                    Case 2
                                        cy += 1
                                    Case 3
                                        cx -= 1
                                    Case 4
                                        cy -= 1
                                    Case 5
                                        cx += 1
                                        cy += 1
                                    Case 6
                                        cx -= 1
                                        cy += 1
                                    Case 7
                                        cx += 1
                                        cy -= 1
                                    Case Else
                                        cx -= 1
                                        cy -= 1
                                End Select
                            Case Else
                                dx = points(target, 0) - cx
                                dy = points(target, 1) - cy
                                ' Moves on x when |dx| is at least half of |dy|, and on y when
                                ' |dy| is more than half of |dx|, so close ratios give a diagonal
                                ' step. Example: dx 4 and dy 3 move on both axes; dx 4 and dy 1
                                ' move on x only.
                                If Math.Abs(dx * 2) >= Math.Abs(dy) Then
                                    If dx > 0 Then
                                        cx += 1
                                    ElseIf dx < 0 Then
                                        cx -= 1
                                    End If
                                End If
                                If Math.Abs(dy * 2) > Math.Abs(dx) Then
                                    If dy > 0 Then
                                        cy += 1
                                    ElseIf dy < 0 Then
                                        cy -= 1
                                    End If
                                End If
                        End Select
                        ' Clamps to the grid, then marks the visited cell as outline.
                        If cx < 0 Then
                            cx = 0
                        ElseIf cx > 127 Then
                            cx = 127
                        End If
                        If cy < 0 Then
                            cy = 0
                        ElseIf cy > 127 Then
                            cy = 127
                        End If
                        Cells(cx, cy) = -1
                        current(1, 0) = cx
                        current(1, 1) = cy
                        If (points(target, 0) = cx And points(target, 1) = cy) Then Exit For
                    Next
                Next
            Case 2
                For cx = x1 To x2
                    For cy = y1 To y2
                        Cells(cx, cy) = -1
                    Next
                Next
            ' Starts at a random point at least size\2 inside the box and circles outward, marking
            ' a box cell with chance one half at each step. The loop ends when filled reaches
            ' area, or at once when it steps onto a cell that is already marked.
            Case Else
                filled = 0
                points(0, 0) = RandomRange(x1 + size \ 2, x2 - size \ 2)
                points(0, 1) = RandomRange(y1 + size \ 2, y2 - size \ 2)
                cx = points(0, 0)
                cy = points(0, 1)
                Cells(cx, cy) = -1

                direction = StringResolver.DecodeString(1445699581)
                ' Steps off the centre first, so the first check does not find the centre's own
                ' mark and stop.
                cy -= 1
                Do
                    If cy >= y1 And cy <= y2 And cx >= x1 And cx <= x2 AndAlso RandomRange(0, 1) = 0 Then
                        If Cells(cx, cy) = -1 Then Exit Do
                        Cells(cx, cy) = -1
                        filled += 1
                    End If

                    ' Each heading tries three neighbours in a fixed order and moves to the first
                    ' one not marked -1, taking that neighbour's heading. When all three are
                    ' marked, it keeps stepping the fourth way until it reaches an unmarked cell
                    ' or a fixed row or column near the edge.
                    Select Case direction
                        Case StringResolver.DecodeString(1445699581)
                            ' (c + 1) Mod 128 and (c + 127) Mod 128 are the next and previous
                            ' index with wrap-around: 127 goes to 0, and 0 goes to 127.
                            If Cells((cx + 1) Mod 128, cy) <> -1 Then
                                direction = StringResolver.DecodeString(1445700563)
                                cx = (cx + 1) Mod 128
                            ElseIf Cells(cx, (cy + 127) Mod 128) <> -1 Then
                                direction = StringResolver.DecodeString(1445699581)
                                cy = (cy + 127) Mod 128
                            ElseIf Cells((cx + 127) Mod 128, cy) <> -1 Then
                                direction = StringResolver.DecodeString(1445699174)
                                cx = (cx + 127) Mod 128
                            Else
                                Do
                                    direction = StringResolver.DecodeString(1445699498)
                                    cy = (cy + 1) Mod 128
                                Loop Until (Cells(cx, cy) <> -1 Or cy = 126)
                            End If
                        Case StringResolver.DecodeString(1445700563)
                            If Cells(cx, (cy + 1) Mod 128) <> -1 Then
                                direction = StringResolver.DecodeString(1445699498)
                                cy = (cy + 1) Mod 128
                            ElseIf Cells((cx + 1) Mod 128, cy) <> -1 Then
                                direction = StringResolver.DecodeString(1445700563)
                                cx = (cx + 1) Mod 128
                            ElseIf Cells(cx, (cy + 127) Mod 128) <> -1 Then
                                direction = StringResolver.DecodeString(1445699581)
                                cy = (cy + 127) Mod 128
                            Else
                                Do
                                    direction = StringResolver.DecodeString(1445699174)
                                    cx = (cx + 127) Mod 128
                                Loop Until (Cells(cx, cy) <> -1 Or cx = 1)
                            End If
                        Case StringResolver.DecodeString(1445699498)
                            If Cells((cx + 127) Mod 128, cy) <> -1 Then
                                direction = StringResolver.DecodeString(1445699174)
                                cx = (cx + 127) Mod 128
                            ElseIf Cells(cx, (cy + 1) Mod 128) <> -1 Then
                                direction = StringResolver.DecodeString(1445699498)
                                cy = (cy + 1) Mod 128
                            ElseIf Cells((cx + 1) Mod 128, cy) <> -1 Then
                                direction = StringResolver.DecodeString(1445700563)
                                cx = (cx + 1) Mod 128
                            Else
                                Do
                                    direction = StringResolver.DecodeString(1445699581)
                                    cy = (cy + 127) Mod 128
                                Loop Until (Cells(cx, cy) <> -1 Or cy = 1)
                            End If
                        Case StringResolver.DecodeString(1445699174)
                            If Cells(cx, (cy + 127) Mod 128) <> -1 Then
                                direction = StringResolver.DecodeString(1445699581)
                                cy = (cy + 127) Mod 128
                            ElseIf Cells((cx + 127) Mod 128, cy) <> -1 Then
                                direction = StringResolver.DecodeString(1445699174)
                                cx = (cx + 127) Mod 128
                            ElseIf Cells(cx, (cy + 1) Mod 128) <> -1 Then
                                direction = StringResolver.DecodeString(1445699498)
                                cy = (cy + 1) Mod 128
                            Else
                                Do
                                    direction = StringResolver.DecodeString(1445700563)
                                    cx = (cx + 1) Mod 128
                                Loop Until (Cells(cx, cy) <> -1 Or cx = 126)
                            End If
                    End Select
                Loop Until (filled = area)
        End Select

        ' Every shape ends here, so each landmass call advances progress exactly once.
        FillLand(height)
        UpdateProgress()
    End Sub

    ''' <summary>
    ''' Solidifies outlines. A cell not already at -1 becomes -1 when its row has a -1 at or before
    ''' it and at or after it, and its column does too; a second pass then sets every -1 to height.
    ''' Cells of earlier landmasses that fall inside the new outline are overwritten with the new
    ''' height. The marks made during the scan count for cells checked later in the same scan.
    ''' </summary>
    Private Sub FillLand(ByVal height As Integer)
        Dim hasBelow As Boolean, hasLeft As Boolean, hasRight As Boolean, hasAbove As Boolean
        Dim x As Integer = 0, i As Integer, y As Integer

        Do
            y = 0
            Do
                If Cells(x, y) <> -1 Then
                    hasLeft = False
                    hasRight = False
                    hasAbove = False
                    hasBelow = False
                    ' The four scans include the cell itself, so each test only looks for a -1
                    ' somewhere along that side of the row or column.
                    For i = 0 To x
                        If Cells(i, y) = -1 Then hasLeft = True
                    Next
                    For i = 127 To x Step -1
                        If Cells(i, y) = -1 Then hasRight = True
                    Next
                    For i = 0 To y
                        If Cells(x, i) = -1 Then hasAbove = True
                    Next
                    For i = 127 To y Step -1
                        If Cells(x, i) = -1 Then hasBelow = True
                    Next
                    If (hasLeft And hasRight And hasAbove And hasBelow) Then
                        Cells(x, y) = -1
                    End If
                End If
                y += 1
            Loop Until y > 127
            x += 1
        Loop Until x > 127

        ' Only cells still marked -1 take the new height; other cells keep their values.
        x = 0
        Do
            y = 0
            Do
                If Cells(x, y) = -1 Then Cells(x, y) = height
                y += 1
            Loop Until y > 127
            x += 1
        Loop Until x > 127
    End Sub

    ''' <summary>
    ''' Each pass replaces every nonzero cell with the integer mean of its eight neighbours,
    ''' excluding itself, wrapping at the edges so that row 0 borders row 127. Updates happen in
    ''' place, so later cells see values already smoothed in this pass. Zero cells never change, and
    ''' land can drop to 0: a cell with five neighbours at 8 and three at 0 becomes 40\8 = 5, while
    ''' neighbour sums under 8 give 0.
    ''' </summary>
    Private Sub SmoothLand(ByVal passes As Integer)
        Dim neighbors(8) As Integer, pass As Integer, y As Integer, x As Integer, rightX As Integer, leftX As Integer, nextY As Integer, prevY As Integer

        For pass = 1 To passes
            x = 0
            Do
                rightX = (x + 1) Mod 128
                leftX = (x + 127) Mod 128
                y = 0
                Do
                    nextY = (y + 1) Mod 128
                    prevY = (y + 127) Mod 128
                    If (Cells(x, y) <> 0) Then
                        neighbors(1) = CInt(Cells(leftX, prevY))
                        neighbors(2) = CInt(Cells(leftX, y))
                        neighbors(3) = CInt(Cells(leftX, nextY))
                        neighbors(4) = CInt(Cells(rightX, prevY))
                        neighbors(5) = CInt(Cells(rightX, y))
                        neighbors(6) = CInt(Cells(rightX, nextY))
                        neighbors(7) = CInt(Cells(x, prevY))
                        neighbors(8) = CInt(Cells(x, nextY))
                        Cells(x, y) = (neighbors(1) + neighbors(2) + neighbors(3) + neighbors(4) + neighbors(5) + neighbors(6) + neighbors(7) + neighbors(8)) \ 8
                    End If
                    y += 1
                Loop Until y > 127
                x += 1
            Loop Until x > 127
        Next pass
        ' Progress advances once per call; RunScript calls this with one pass per smoothing step.
        UpdateProgress()
    End Sub

    ''' <summary>
    ''' Counts the nonzero cells in the ordered box, then makes (percent * count) \ 100 + 1
    ''' placement tries: 5 percent of 200 cells gives tries 0 through 10, which is 11. Each try
    ''' draws up to 32001 random cells looking for a nonzero one. If none turns up, the last cell
    ''' drawn is used and fails the positive-height test. A follower of kind 1 and owner 8 is placed
    ''' only on a positive cell that IsFarFromBases accepts with range 3.
    ''' </summary>
    Private Sub PlaceFollowers(ByVal percent As Single, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Dim pass As Integer, attempt As Integer, cellX As Integer, cellY As Integer

        If x1 > 127 Then x1 = 127
        If x1 < 0 Then x1 = 0
        If y1 > 127 Then y1 = 127
        If y1 < 0 Then y1 = 0

        If x1 > x2 Then cellX = x2 : x2 = x1 : x1 = cellX
        If y1 > y2 Then cellY = y2 : y2 = y1 : y1 = cellY

        mLandCount = 0
        For cellX = x1 To x2
            For cellY = y1 To y2
                If Cells(cellX, cellY) <> 0 Then mLandCount += 1
            Next
        Next

        ' The \ operator converts the Single product to an integer before dividing, so fractional
        ' percentages are rounded first.
        For pass = 0 To CInt((percent * mLandCount) \ 100)
            For attempt = 0 To 32000
                cellX = RandomRange(x1, x2)
                cellY = RandomRange(y1, y2)
                If (Cells(cellX, cellY) <> 0) Then Exit For
            Next
            If IsFarFromBases(cellX, cellY, 3) Then
                If Cells(cellX, cellY) > 0 Then
                    PlaceObject(cellX, cellY, ObjectManager.E_ObjectClass.OT_Followers, 1, 8)
                    mFollowerCount += 1
                End If
            End If
        Next
        UpdateProgress()
    End Sub

    ''' <summary>
    ''' Works the same way as PlaceFollowers, but creates scenery of a random kind from 1 to 6 with
    ''' owner 8.
    ''' </summary>
    Private Sub PlaceScenery(ByVal percent As Single, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Dim pass As Integer, attempt As Integer, cellX As Integer, cellY As Integer

        If x1 > 127 Then x1 = 127
        If x1 < 0 Then x1 = 0
        If y1 > 127 Then y1 = 127
        If y1 < 0 Then y1 = 0

        If x1 > x2 Then cellX = x2 : x2 = x1 : x1 = cellX
        If y1 > y2 Then cellY = y2 : y2 = y1 : y1 = cellY

        mLandCount = 0
        For cellX = x1 To x2
            For cellY = y1 To y2
                If Cells(cellX, cellY) <> 0 Then mLandCount += 1
            Next
        Next

        For pass = 0 To CInt((percent * mLandCount) \ 100)
            For attempt = 0 To 32000
                cellX = RandomRange(x1, x2)
                cellY = RandomRange(y1, y2)
                If (Cells(cellX, cellY) <> 0) Then Exit For
            Next
            If IsFarFromBases(cellX, cellY, 3) Then
                If Cells(cellX, cellY) > 0 Then
                    PlaceObject(cellX, cellY, ObjectManager.E_ObjectClass.OT_Scenery, RandomRange(1, 6), 8)
                    mSceneryCount += 1
                End If
            End If
        Next
        UpdateProgress()
    End Sub

    ''' <summary>
    ''' False when any stored base of players 0..PlayerCount-1 lies within cell offsets -range to
    ''' range+1 on both axes. With range 3, cell (10, 10) checks x and y from 7 to 14, so a base at
    ''' (14, 14) rejects the cell and one at (6, 10) does not. Unplaced bases sit at (0, 0), so
    ''' cells near that corner are also rejected.
    ''' </summary>
    Private Function IsFarFromBases(ByVal cellX As Integer, ByVal cellY As Integer, ByVal range As Integer) As Boolean
        IsFarFromBases = True
        For mLoopPlayer = 0 To PlayerCount - 1
            For mLoopX = 0 To (range * 2 + 1)
                If (cellX + mLoopX - range) = mBasePositions(mLoopPlayer, 0) Then
                    For mLoopY = 0 To (range * 2 + 1)
                        If (cellY + mLoopY - range) = mBasePositions(mLoopPlayer, 1) Then
                            IsFarFromBases = False : Exit Function
                        End If
                    Next
                End If
            Next
        Next
    End Function

    ''' <summary>
    ''' Grid cells map to world coordinates by doubling: cell (10, 4) is placed at (20, 8). Scenery
    ''' goes to ObjectManager.CreateObject and followers to FollowerSprites.CreateFollower; any
    ''' other class is ignored.
    ''' </summary>
    Private Sub PlaceObject(ByVal cellX As Integer, ByVal cellY As Integer, ByVal objectClass As ObjectManager.E_ObjectClass, ByVal kind As Integer, ByVal owner As Integer)
        If mStopped Then Exit Sub

        ' Going over the limit flags the error and sets mStopped. The object in the current call
        ' is still created, but later calls return at once.
        If (mObjectCount > 2000) Then
            ErrorMessage = StringResolver.DecodeString(1445700555)
            HasError = True
            mStopped = True
        End If
        Select Case objectClass
            Case ObjectManager.E_ObjectClass.OT_Scenery
                ObjectManager.CreateObject(objectClass, kind, cellX * 2, cellY * 2, 0)
            Case ObjectManager.E_ObjectClass.OT_Followers
                FollowerSprites.CreateFollower(CType(kind, ObjectManager.E_FollowerTypes), cellX * 2, cellY * 2, owner, False, -1)
        End Select
    End Sub

    ''' <summary>
    ''' Labels connected land, counting positive cells only, with eight-way neighbours that wrap at
    ''' the edges. It counts the cells of each island, sorts islands largest first, and appends land
    ''' share, island count, the four largest sizes, the highest height and the placement counters
    ''' to Summary.
    ''' </summary>
    Private Sub AnalyzeIslands()
        Const MaxIslands As Integer = 17000
        Dim neighbors(8) As Integer, index As Integer, maxHeight As Integer, y As Integer, x As Integer, rightX As Integer, leftX As Integer, scanX As Integer, sorted As Boolean

        ' Clears every row of the size table, so islands beyond the real count report 0 in the
        ' summary.
        For index = 0 To MaxIslands
            mIslandSizes(index, 0) = 0
            mIslandSizes(index, 1) = 0
        Next index
        mIslandCount = 0
        maxHeight = 0
        mLandCells = 0
        ' Gives each positive cell its own label, 1, 2, 3 and so on in row order, while totalling
        ' land cells and tracking the highest height.
        For y = 0 To 127
            For x = 0 To 127
                If (Cells(x, y) > 0) Then
                    mLandCells += 1
                    mIslandCount += 1
                    mIslandIds(x, y) = mIslandCount
                Else
                    mIslandIds(x, y) = 0
                End If
                If Cells(x, y) > maxHeight Then maxHeight = CInt(Cells(x, y))
            Next
        Next

        Dim nextY As Integer, prevY As Integer, scanY As Integer
        ' Merges labels. For each land cell, the smallest nonzero label among the cell and its
        ' eight neighbours becomes the target, and every cell in the grid that carries one of
        ' those neighbour labels is relabelled to it. Each land cell costs a full 16384-cell
        ' rescan, so the per-row UpdateProgress keeps the form responsive.
        For y = 0 To 127
            nextY = (y + 1) Mod 128
            prevY = (y + 127) Mod 128
            UpdateProgress()
            For x = 0 To 127
                rightX = (x + 1) Mod 128
                leftX = (x + 127) Mod 128
                If (Cells(x, y) > 0) Then
                    neighbors(1) = mIslandIds(rightX, y)
                    neighbors(2) = mIslandIds(leftX, y)
                    neighbors(3) = mIslandIds(x, prevY)
                    neighbors(4) = mIslandIds(x, nextY)
                    neighbors(5) = mIslandIds(leftX, prevY)
                    neighbors(6) = mIslandIds(leftX, nextY)
                    neighbors(7) = mIslandIds(rightX, prevY)
                    neighbors(8) = mIslandIds(rightX, nextY)
                    ' mIslandCount is reused here as the merge target, starting from the cell's
                    ' own label.
                    mIslandCount = mIslandIds(x, y)
                    For index = 1 To 8
                        If neighbors(index) <> 0 Then
                            If neighbors(index) < mIslandCount Then mIslandCount = neighbors(index)
                        End If
                    Next
                    For scanY = 0 To 127
                        For scanX = 0 To 127
                            If mIslandIds(scanX, scanY) <> 0 And mIslandIds(scanX, scanY) <> mIslandCount Then
                                For index = 1 To 8
                                    If mIslandIds(scanX, scanY) = neighbors(index) Then
                                        mIslandIds(scanX, scanY) = mIslandCount
                                        Exit For
                                    End If
                                Next
                            End If
                        Next scanX
                    Next scanY
                End If
            Next x
        Next y

        ' Counts cells per final label with a linear search. Row 0 holds label 0 and never matches
        ' a land label, and each new label takes the next row, so afterwards mIslandCount is the
        ' number of distinct islands.
        mIslandCount = 0
        For y = 0 To 127
            For x = 0 To 127
                If mIslandIds(x, y) > 0 Then
                    For index = 0 To mIslandCount
                        If mIslandSizes(index, 0) = mIslandIds(x, y) Then
                            mIslandSizes(index, 1) = mIslandSizes(index, 1) + 1
                            GoTo NextCell
                        End If
                    Next index

                    mIslandCount += 1
                    mIslandSizes(mIslandCount, 0) = mIslandIds(x, y)
                    mIslandSizes(mIslandCount, 1) = mIslandSizes(mIslandCount, 1) + 1
                End If
NextCell:
            Next x
        Next y

        ' Bubble sort of rows 1..mIslandCount by size, largest first, using row 0 as the swap
        ' slot; afterwards row 1 is the largest island.
        Do
            sorted = True
            For x = 2 To (mIslandCount)
                If mIslandSizes(x, 1) > mIslandSizes(x - 1, 1) Then
                    sorted = False
                    mIslandSizes(0, 0) = mIslandSizes(x, 0)
                    mIslandSizes(x, 0) = mIslandSizes(x - 1, 0)
                    mIslandSizes(x - 1, 0) = mIslandSizes(0, 0)
                    mIslandSizes(0, 1) = mIslandSizes(x, 1)
                    mIslandSizes(x, 1) = mIslandSizes(x - 1, 1)
                    mIslandSizes(x - 1, 1) = mIslandSizes(0, 1)
                End If
            Next x
        Loop Until sorted

        ' Land share is measured against the 16384 cells of the map: 4096 land cells report 25.
        Summary = Summary & StringResolver.DecodeString(1445700508) & mLandCells & StringResolver.DecodeString(1445700498) & (mLandCells * 100 \ 16384) & StringResolver.DecodeString(1445700491)
        Summary = Summary & StringResolver.DecodeString(1445700542) & mIslandCount & StringResolver.DecodeString(1445696203)

        ' Reports the four largest islands. If there are fewer than four, the remaining rows show
        ' 0 from the earlier clear.
        For index = 1 To 4
            Summary = Summary & StringResolver.DecodeString(1445700527) & index & StringResolver.DecodeString(1445700189) & mIslandSizes(index, 1) & StringResolver.DecodeString(1445696203)
        Next
        Summary = Summary & StringResolver.DecodeString(1445700183) & maxHeight & StringResolver.DecodeString(1445696203)
        Summary = Summary & StringResolver.DecodeString(1445700221) & mFollowerCount & StringResolver.DecodeString(1445696203)
        Summary = Summary & StringResolver.DecodeString(1445700206) & mSceneryCount & StringResolver.DecodeString(1445696203)
        Summary = Summary & StringResolver.DecodeString(1445700125) & mObjectsPlaced & StringResolver.DecodeString(1445696203)
        Summary = Summary & StringResolver.DecodeString(1445700108) & PlayerCount & StringResolver.DecodeString(1445696203)
    End Sub

    ''' <summary>
    ''' An x2 or y2 of -1 means the far grid edge, 127. Only player indexes 0..3 are placed; any
    ''' other index only advances progress. The base is a kind 7 follower. Guards, all kind 2, come
    ''' in pairs: 2 or more adds the two corners on one diagonal, 4 adds the other diagonal, 6 adds
    ''' left and right, and 8 adds above and below. Odd counts round down, so 5 places 4.
    ''' </summary>
    Private Sub PlaceBase(ByVal player As Integer, ByVal guards As Integer, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        If x2 = -1 Then x2 = 127
        If y2 = -1 Then y2 = 127
        If x1 > 127 Then x1 = 127
        If x1 < 0 Then x1 = 0
        If y1 > 127 Then y1 = 127
        If y1 < 0 Then y1 = 0

        Dim baseX As Integer, baseY As Integer
        If x1 > x2 Then baseX = x2 : x2 = x1 : x1 = baseX
        If y1 > y2 Then baseY = y2 : y2 = y1 : y1 = baseY

        If (player >= 0 And player < 4) Then
            ' Zeroes the player's previous position, so a stale entry for the same player cannot
            ' make IsFarFromBases reject the new search.
            mBasePositions(player, 0) = 0
            mBasePositions(player, 1) = 0
            FindBaseSpot(mBasePositions(player, 0), mBasePositions(player, 1), x1, y1, x2, y2)
            PlaceObject(mBasePositions(player, 0), mBasePositions(player, 1), ObjectManager.E_ObjectClass.OT_Followers, 7, player)
            baseX = mBasePositions(player, 0)
            baseY = mBasePositions(player, 1)
            ' Guards are skipped when either coordinate is 0, which is what FindBaseSpot returns
            ' on failure.
            If (baseX > 0 And baseY > 0) Then
                If (guards >= 2) Then
                    PlaceObject(baseX - 1, baseY - 1, ObjectManager.E_ObjectClass.OT_Followers, 2, player)
                    PlaceObject(baseX + 1, baseY + 1, ObjectManager.E_ObjectClass.OT_Followers, 2, player)
                    mFollowerCount += 2
                End If
                If (guards >= 4) Then
                    PlaceObject(baseX + 1, baseY - 1, ObjectManager.E_ObjectClass.OT_Followers, 2, player)
                    PlaceObject(baseX - 1, baseY + 1, ObjectManager.E_ObjectClass.OT_Followers, 2, player)
                    mFollowerCount += 2
                End If
                If (guards >= 6) Then
                    PlaceObject(baseX - 1, baseY, ObjectManager.E_ObjectClass.OT_Followers, 2, player)
                    PlaceObject(baseX + 1, baseY, ObjectManager.E_ObjectClass.OT_Followers, 2, player)
                    mFollowerCount += 2
                End If
                If (guards >= 8) Then
                    PlaceObject(baseX, baseY - 1, ObjectManager.E_ObjectClass.OT_Followers, 2, player)
                    PlaceObject(baseX, baseY + 1, ObjectManager.E_ObjectClass.OT_Followers, 2, player)
                    mFollowerCount += 2
                End If
            End If
        End If

        UpdateProgress()
    End Sub

    ''' <summary>
    ''' Tries up to 1000 random cells in the given box; if all fail, it tries another 1000 in 5..123
    ''' on both axes. A candidate must lie in 3..124, have height at least 2, have every cell at
    ''' offsets -3..+4 in an 8 by 8 block at height 2 or more, and lie clear of other bases within
    ''' range 15. At 124, the +4 offset reaches index 128, which is valid only because Generate
    ''' re-dims Cells to 0..128.
    ''' </summary>
    Private Sub FindBaseSpot(ByRef spotX As Integer, ByRef spotY As Integer, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Dim attempt As Integer, found As Boolean, candX As Integer, offsetX As Integer, candY As Integer, offsetY As Integer, round As Integer
        For round = 1 To 2
            For attempt = 1 To 1000
                found = True

                candX = RandomRange(x1, x2)
                candY = RandomRange(y1, y2)

                If candX < 3 Or candX > 124 Or candY < 3 Or candY > 124 Then
                    found = False
                ElseIf Cells(candX, candY) < 2 Then
                    found = False
                Else
                    For offsetX = 0 To 7
                        For offsetY = 0 To 7
                            If (Cells(candX + offsetX - 3, candY + offsetY - 3) < 2) Then
                                found = False
                            End If
                        Next offsetY
                    Next offsetX
                    If Not IsFarFromBases(candX, candY, 15) Then
                        found = False
                    End If
                End If

                ' found stays True only when no test cleared it, and candX and candY still hold
                ' that candidate.
                If found Then Exit For
            Next attempt
            If found Then
                Exit For
            End If
            ' Widens the search for the second round, whatever box was given.
            x1 = 5
            x2 = 123
            y1 = 5
            y2 = 123
        Next round

        ' On failure, the error is raised and the spot is (0, 0), the value PlaceBase checks
        ' before placing guards.
        If Not found Then
            ErrorMessage = StringResolver.DecodeString(1445700157)
            HasError = True
            spotX = 0
            spotY = 0
        Else
            spotX = candX
            spotY = candY
        End If
    End Sub

    ''' <summary>
    ''' Maps script object type 2 to 3 and type 3 to 5, both with subtype 1; any other type becomes
    ''' 0. Up to 1000 random cells are tried. The first nonzero cell that passes IsFarFromBases with
    ''' spacing as the range gets a kind 9 scenery object with owner 3, plus an object slot through
    ''' AddObjectRecord. spacing passes through CByte, so values outside 0..255 raise a run-time
    ''' error that RunScript's handler reports.
    ''' </summary>
    Private Sub PlaceObjects(ByVal objectType As Integer, ByVal spacing As Integer, ByVal model As Integer, ByVal subType As Integer, ByVal angle As Integer, ByVal [variant] As Integer, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        Select Case objectType
            Case 2
                objectType = 3 : subType = 1
            Case 3
                objectType = 5 : subType = 1
            Case Else
                objectType = 0
        End Select

        Dim attempt As Integer, valueBytes() As Byte, markerData() As Byte
        Dim objectData(54) As Byte
        objectData(0) = 6 : objectData(1) = 6 : objectData(7) = CByte(objectType) : objectData(8) = 1
        objectData(10) = CByte(model) : objectData(11) = CByte(subType)
        ' The angle is stored as the script angle times 3, so 30 becomes 90.
        valueBytes = System.BitConverter.GetBytes(angle * 3)
        objectData(33) = valueBytes(0) : objectData(34) = valueBytes(1)
        objectData(37) = 1
        ReDim markerData(54)
        markerData(0) = 2 : markerData(1) = 6 : markerData(2) = &HFF
        markerData(7) = 11 : markerData(8) = CByte([variant]) : markerData(9) = 3 : markerData(10) = 1

        For attempt = 1 To 1000
            Dim cellX As Integer = RandomRange(x1, x2)
            Dim cellY As Integer = RandomRange(y1, y2)
            If Cells(cellX, cellY) <> 0 AndAlso IsFarFromBases(cellX, cellY, CByte(spacing)) Then
                Dim sceneryData(54) As Byte
                sceneryData(0) = 9 : sceneryData(1) = 5 : sceneryData(2) = &HFF : sceneryData(3) = 0 : sceneryData(4) = 0 : sceneryData(5) = 0 : sceneryData(6) = 0
                sceneryData(7) = CByte(RandomRange(0, 7))
                PlaceObject(cellX, cellY, ObjectManager.E_ObjectClass.OT_Scenery, 9, 3)

                valueBytes = System.BitConverter.GetBytes(mObjectId)
                objectData(13) = valueBytes(0) : objectData(14) = valueBytes(1)
                AddObjectRecord(cellX, cellY, CByte(objectType), CByte(model), CByte(subType), angle * 3)
                Exit For
            End If
        Next
        ' Exit For leaves attempt at the successful try; it reaches 1001 only when all 1000 tries
        ' failed.
        If attempt = 1001 Then
            ErrorMessage = StringResolver.DecodeString(1445700319)
            HasError = True
        Else
            mObjectsPlaced += 1
        End If
        UpdateProgress()
    End Sub

    ''' <summary>
    ''' Doubles grid cells into world coordinates, as PlaceObject does, before filling the slot.
    ''' </summary>
    Private Sub AddObjectRecord(ByVal cellX As Integer, ByVal cellY As Integer, ByVal objectType As Byte, ByVal model As Byte, ByVal subType As Byte, ByVal angle As Integer)
        ObjectManager.InitObjectSlot(objectType, model, cellX * 2, cellY * 2, angle)
    End Sub

    ''' <summary>
    ''' Entry point. It re-dims both grids to 0..128, seeds Rnd from the timer through Randomize so
    ''' each run differs, resets counters and messages, and runs the script. The results come back
    ''' through the ByRef errorText and summaryText.
    ''' </summary>
    Public Sub Generate(ByVal players As Integer, ByVal script As String, ByRef errorText As String, ByRef summaryText As String)
        ReDim Cells(128, 128)
        ReDim mIslandIds(128, 128)

        PlayerCount = players
        ScriptText = script
        mGenerating = True

        Randomize()

        mStopped = False
        LogText = String.Empty
        Summary = String.Empty
        ErrorMessage = String.Empty
        HasError = False
        mStep = 0
        mFollowerCount = 0
        mSceneryCount = 0
        mObjectsPlaced = 0

        ' In object-only mode this clear is skipped, and the landmass and smoothing lines leave
        ' the terrain alone.
        If Not My.Forms.fmain.objectOnlyCheck.Checked Then
            Dim x As Integer, y As Integer
            For x = 0 To 127
                For y = 0 To 127
                    Cells(x, y) = 0
                Next y
            Next x
        End If

        ' Progress is measured against 200 steps; once mStep reaches 200, UpdateProgress stops
        ' counting and Progress stays at 100.
        ProgressMax = 200
        RunScript()
        errorText = ErrorMessage
        summaryText = Summary
    End Sub

    ''' <summary>
    ''' Writes the first four bytes BitConverter gives for each seed into bytes 0-3 and 4-7, the
    ''' player count at 88, fixed values at 89-95, width and height Mod 256 at 96-97 (300 becomes
    ''' 44), and a flag byte at 98 that is 2 when flag is set and 0 otherwise.
    ''' </summary>
    Private Sub BuildHeader(ByVal width As Integer, ByVal height As Integer, ByVal seedA As Long, ByVal seedB As Long, ByVal flag As Boolean)
        Dim valueBytes() As Byte
        valueBytes = System.BitConverter.GetBytes(seedA)
        HeaderBytes(0) = valueBytes(0) : HeaderBytes(1) = valueBytes(1) : HeaderBytes(2) = valueBytes(2) : HeaderBytes(3) = valueBytes(3)
        valueBytes = System.BitConverter.GetBytes(seedB)
        HeaderBytes(4) = valueBytes(0) : HeaderBytes(5) = valueBytes(1) : HeaderBytes(6) = valueBytes(2) : HeaderBytes(7) = valueBytes(3)
        HeaderBytes(88) = CByte(PlayerCount)
        HeaderBytes(89) = 130 : HeaderBytes(90) = 130 : HeaderBytes(91) = 130
        HeaderBytes(92) = (&H1) : HeaderBytes(93) = (&H2) : HeaderBytes(94) = (&H4) : HeaderBytes(95) = (&H8)
        HeaderBytes(96) = CByte(width Mod 256)
        HeaderBytes(97) = CByte(height Mod 256)
        If flag Then
            HeaderBytes(98) = &H2
        Else
            HeaderBytes(98) = &H0
        End If
    End Sub

    ''' <summary>
    ''' Splits ScriptText into at most 200 lines and runs them in order. Each line is upper-cased
    ''' and stripped of a fixed substring, and its first two characters choose the handler.
    ''' Arguments start at a fixed character offset for each keyword and are parsed by ParseParams,
    ''' and each value is drawn from its low/high pair. On Error GoTo sends any run-time error, such
    ''' as a non-numeric value or an index out of range, to L2.
    ''' </summary>
    Private Sub RunScript()
        Const MaxLines As Integer = 200
        Dim baseRadius As Integer
        Dim seedB As Long, seedA As Long
        Dim lineNo As Integer, counter As Integer, maxPointsA As Integer, lineCount As Integer, lineStart As Integer
        Dim lines(MaxLines) As String
        Dim objectChoice As Integer, sceneryPercent As Single, maxPointsB As Integer, followerPercent As Single
        Dim cellX As Integer, cellY As Integer, copyX As Integer, copyY As Integer
        On Error GoTo L2

        mAutoLevel = False
        lineStart = 1
        lineCount = 0
        mBasesPlaced = 0
        ' Clears all four base positions, so IsFarFromBases sees only bases placed in this run.
        For lineNo = 0 To 3
            mBasePositions(lineNo, 0) = 0 : mBasePositions(lineNo, 1) = 0
        Next lineNo

        ' Appends the separator so the last line ends the same way as the others and is captured.
        ScriptText &= StringResolver.DecodeString(1445700343)
        ' Compares a two-character window at each position. On a match, the text from lineStart up
        ' to the separator becomes the next line, and lineStart moves past the separator. A script
        ' with more than 200 lines overflows the lines table and ends in the error handler.
        For lineNo = 1 To Len(ScriptText)
            If Mid(ScriptText, lineNo, 2) = StringResolver.DecodeString(1445696203) Then
                lineCount += 1
                lines(lineCount) = Mid(ScriptText, lineStart, lineNo - lineStart)
                lineStart = lineNo + 2
            End If
        Next lineNo

        LogText &= StringResolver.DecodeString(1445700329)
        UpdateProgress()
        For lineNo = 1 To lineCount
            ' Only mCurrentLine is upper-cased and stripped; the info lines below read the
            ' original line, so their text keeps its case.
            mCurrentLine = Replace(UCase(lines(lineNo)), StringResolver.DecodeString(1445696164), String.Empty)
            If mCurrentLine <> String.Empty Then
                Select Case Left(mCurrentLine, 2)
                    ' Lines with this prefix have an empty branch and are skipped.
                    Case StringResolver.DecodeString(1445700243)

                    Case StringResolver.DecodeString(1445700228)
                        ' Argument offsets count characters of the stripped, upper-cased text, not
                        ' the original line.
                        mTitle = Mid(mCurrentLine, 9)
                    Case StringResolver.DecodeString(1445700285)
                        mInfoData = Mid(lines(lineNo), 8)
                    Case StringResolver.DecodeString(1445700278)
                        mInfoOthers = Mid(lines(lineNo), 13)
                    Case StringResolver.DecodeString(1445695989)
                        If Mid(mCurrentLine, 7, 2) = StringResolver.DecodeString(1445700271) Then
                            mAutoLevel = True
                        Else
                            mAutoLevel = False
                        End If
                    Case StringResolver.DecodeString(1445700256)
                        ParseParams(Mid(mCurrentLine, 9), lineNo)
                        ' The script only chooses the player count when Generate received 0.
                        If PlayerCount = 0 Then PlayerCount = RandomRange(CInt(mParams(1, 0)), CInt(mParams(1, 1)))
                    Case StringResolver.DecodeString(1445699929)
                        ParseParams(Mid(mCurrentLine, 11), lineNo)
                        maxPointsA = RandomRange(CInt(mParams(1, 0)), CInt(mParams(1, 1)))
                        maxPointsB = RandomRange(CInt(mParams(2, 0)), CInt(mParams(2, 1)))
                    Case StringResolver.DecodeString(1445699922)
                        If Mid(mCurrentLine, 5, 2) = StringResolver.DecodeString(1445700271) Then
                            mAutoSecurity = True
                        Else
                            mAutoSecurity = False
                        End If
                    Case StringResolver.DecodeString(1445699915)
                        ' CLng raises a run-time error on non-numeric text, which the L2 handler
                        ' reports with this line.
                        seedA = CLng(Mid(mCurrentLine, 8))
                    Case StringResolver.DecodeString(1445699964)
                        seedB = CLng(Mid(mCurrentLine, 6))
                    Case StringResolver.DecodeString(1445699957)
                        ParseParams(Mid(mCurrentLine, 9), lineNo)
                        LogText &= StringResolver.DecodeString(1445699950)
                        ' Parameter 1's low value is the percentage, and pairs 2 to 5 give the box
                        ' corners, each drawn at random.
                        followerPercent = CSng(mParams(1, 0))
                        PlaceFollowers(followerPercent, RandomRange(CInt(mParams(2, 0)), CInt(mParams(2, 1))), RandomRange(CInt(mParams(3, 0)), CInt(mParams(3, 1))), RandomRange(CInt(mParams(4, 0)), CInt(mParams(4, 1))), RandomRange(CInt(mParams(5, 0)), CInt(mParams(5, 1))))
                    Case StringResolver.DecodeString(1445699863)
                        ParseParams(Mid(mCurrentLine, 7), lineNo)
                        LogText &= StringResolver.DecodeString(1445699848)
                        sceneryPercent = CSng(mParams(1, 0))
                        PlaceScenery(sceneryPercent, RandomRange(CInt(mParams(2, 0)), CInt(mParams(2, 1))), RandomRange(CInt(mParams(3, 0)), CInt(mParams(3, 1))), RandomRange(CInt(mParams(4, 0)), CInt(mParams(4, 1))), RandomRange(CInt(mParams(5, 0)), CInt(mParams(5, 1))))
                    Case StringResolver.DecodeString(1445699895)
                        ' With objectOnlyCheck checked, the current world heights are copied in
                        ' instead. copyY runs to 128, so both arrays need index 128.
                        If Not My.Forms.fmain.objectOnlyCheck.Checked Then
                            ParseParams(Mid(mCurrentLine, 8), lineNo)
                            LogText &= StringResolver.DecodeString(1445699880)
                            ' Parameter 1's low value is the landmass count. Pairs 2 to 8 give
                            ' each landmass its shape, size, height and box corners, while the
                            ' outline point range is fixed at 3 to 15.
                            For counter = 1 To CInt(mParams(1, 0))
                                AddLandmass(RandomRange(CInt(mParams(2, 0)), CInt(mParams(2, 1))), RandomRange(CInt(mParams(3, 0)), CInt(mParams(3, 1))), RandomRange(CInt(mParams(4, 0)), CInt(mParams(4, 1))), 3, 15, RandomRange(CInt(mParams(5, 0)), CInt(mParams(5, 1))), RandomRange(CInt(mParams(6, 0)), CInt(mParams(6, 1))), RandomRange(CInt(mParams(7, 0)), CInt(mParams(7, 1))), RandomRange(CInt(mParams(8, 0)), CInt(mParams(8, 1))))
                            Next counter
                        Else
                            LogText &= StringResolver.DecodeString(1445700044)
                            For copyX = 0 To 127
                                For copyY = 0 To 128
                                    Cells(copyX, copyY) = GameWorld.HeightMap(copyX, copyY)
                                Next copyY
                            Next copyX
                        End If
                    Case StringResolver.DecodeString(1445695875)
                        ParseParams(Mid(mCurrentLine, 7), lineNo)
                        ' Base lines beyond PlayerCount are ignored. The player index comes from
                        ' pair 1, so two lines can draw the same index and move that player's
                        ' base.
                        If mBasesPlaced < PlayerCount Then
                            mBasesPlaced += 1
                            LogText &= StringResolver.DecodeString(1445700079)
                            mCurrentBase = RandomRange(CInt(mParams(1, 0)), CInt(mParams(1, 1)))
                            baseRadius = RandomRange(CInt(mParams(2, 0)), CInt(mParams(2, 1)))
                            PlaceBase(mCurrentBase, RandomRange(CInt(mParams(3, 0)), CInt(mParams(3, 1))), RandomRange(CInt(mParams(4, 0)), CInt(mParams(4, 1))), RandomRange(CInt(mParams(5, 0)), CInt(mParams(5, 1))), RandomRange(CInt(mParams(6, 0)), CInt(mParams(6, 1))), RandomRange(CInt(mParams(7, 0)), CInt(mParams(7, 1))))
                            ' Levels a square of radius baseRadius around the base, clipped to the
                            ' grid, to the base cell's height: radius 2 flattens a 5 by 5 block. A
                            ' player index outside 0..3 makes the mBasePositions lookup fail and
                            ' jumps to L2.
                            For cellX = (mBasePositions(mCurrentBase, 0) - baseRadius) To (mBasePositions(mCurrentBase, 0) + baseRadius)
                                For cellY = (mBasePositions(mCurrentBase, 1) - baseRadius) To (mBasePositions(mCurrentBase, 1) + baseRadius)
                                    If cellX >= 0 And cellX <= 127 And cellY >= 0 And cellY <= 127 Then
                                        Cells(cellX, cellY) = Cells(mBasePositions(mCurrentBase, 0), mBasePositions(mCurrentBase, 1))
                                    End If
                                Next cellY
                            Next cellX
                        End If
                    Case StringResolver.DecodeString(1445699979)
                        ParseParams(Mid(mCurrentLine, 8), lineNo)
                        ' Parameters are parsed even in object-only mode, but the smoothing passes
                        ' are skipped there.
                        If Not My.Forms.fmain.objectOnlyCheck.Checked Then
                            LogText &= StringResolver.DecodeString(1445700028)
                            For counter = 1 To CInt(mParams(1, 0))
                                SmoothLand(1)
                            Next counter
                        End If
                    Case StringResolver.DecodeString(1445700011)
                        ParseParams(Mid(mCurrentLine, 6), lineNo)
                        LogText &= StringResolver.DecodeString(1445699676)
                        ' Picks one of pairs 6, 7 or 8 with equal chance to draw the object
                        ' variant.
                        Dim rangeChoice As Integer = RandomRange(1, 3)
                        If rangeChoice = 1 Then objectChoice = RandomRange(CInt(mParams(6, 0)), CInt(mParams(6, 1)))
                        If rangeChoice = 2 Then objectChoice = RandomRange(CInt(mParams(7, 0)), CInt(mParams(7, 1)))
                        If rangeChoice = 3 Then objectChoice = RandomRange(CInt(mParams(8, 0)), CInt(mParams(8, 1)))
                        PlaceObjects(RandomRange(CInt(mParams(1, 0)), CInt(mParams(1, 1))), RandomRange(CInt(mParams(2, 0)), CInt(mParams(2, 1))), RandomRange(CInt(mParams(3, 0)), CInt(mParams(3, 1))), RandomRange(CInt(mParams(4, 0)), CInt(mParams(4, 1))), RandomRange(CInt(mParams(5, 0)), CInt(mParams(5, 1))), objectChoice, RandomRange(CInt(mParams(9, 0)), CInt(mParams(9, 1))), RandomRange(CInt(mParams(10, 0)), CInt(mParams(10, 1))), RandomRange(CInt(mParams(11, 0)), CInt(mParams(11, 1))), RandomRange(CInt(mParams(12, 0)), CInt(mParams(12, 1))))
                    ' Recognised, but it only parses its parameters and logs.
                    Case StringResolver.DecodeString(1445699649)
                        ParseParams(Mid(mCurrentLine, 8), lineNo)
                        LogText &= StringResolver.DecodeString(1445699706)
                    ' An unknown prefix ends the run here, so L2 does not add the line number and
                    ' text.
                    Case Else
                        ErrorMessage = StringResolver.DecodeString(1445699637)
                        HasError = True
                        Exit Sub
                End Select
            End If
            ' Errors raised by ParseParams, FindBaseSpot or PlaceObjects stop the script at the
            ' line that caused them and get the line details from L2.
            If HasError Then GoTo L2
        Next lineNo
        ' After a clean run, ErrorMessage is replaced by a fixed text, so Generate passes that
        ' text back through errorText even when nothing failed.
        ErrorMessage = StringResolver.DecodeString(1445699802)
        If mAutoLevel Then
            LogText &= StringResolver.DecodeString(1445699837)
            AnalyzeIslands()
        End If
        Exit Sub

' Appends the line number and the processed line text. An error while splitting the script leaves
' lineNo holding a character position, not a line number.
L2:
        ErrorMessage = ErrorMessage & StringResolver.DecodeString(1445699815) & lineNo & StringResolver.DecodeString(1445699724) & mCurrentLine
        HasError = True
    End Sub

    ''' <summary>
    ''' Splits text on a single separator character, appended first so the last part is captured,
    ''' into mParams rows 1 and up, after clearing rows 1..12. A plain part is stored as both low
    ''' and high. A part with a three-character range prefix has a fixed text removed and is split
    ''' at a separator character: high is the text after it, and low is the characters from position
    ''' 5 up to just before it.
    ''' </summary>
    Private Sub ParseParams(ByVal text As String, ByVal lineNo As Integer)
        text &= StringResolver.DecodeString(1445699718)
        Dim index As Integer, separatorPos As Integer, partStart As Integer, partCount As Integer
        For index = 1 To UBound(mParams)
            mParams(index, 0) = String.Empty : mParams(index, 1) = String.Empty
        Next index
        partStart = 1 : partCount = 0
        For index = 1 To Len(text)
            If (Mid(text, index, 1) = StringResolver.DecodeString(1445699718)) Then
                partCount += 1
                ' A thirteenth part sets the error; with the table holding only 12 rows, the write
                ' that follows fails.
                If partCount > UBound(mParams) Then
                    ErrorMessage = StringResolver.DecodeString(1445699774)
                    HasError = True
                End If
                mParams(partCount, 0) = Mid(text, partStart, index - partStart)
                If (Left(mParams(partCount, 0), 3) = StringResolver.DecodeString(1445699746)) Then
                    mParams(partCount, 0) = Replace(mParams(partCount, 0), StringResolver.DecodeString(1445703508), String.Empty)
                    separatorPos = InStr(1, mParams(partCount, 0), StringResolver.DecodeString(1445703500))
                    ' A range part with no separator, or with one at the very start, is flagged as
                    ' an error.
                    If separatorPos <= 1 Then
                        ErrorMessage = StringResolver.DecodeString(1445703492)
                        HasError = True
                    End If
                    mParams(partCount, 1) = Mid(mParams(partCount, 0), separatorPos + 1)
                    ' The low value starts at character 5: with the separator at position 8, low
                    ' is characters 5 to 7.
                    mParams(partCount, 0) = Mid(mParams(partCount, 0), 5, separatorPos - 5)
                Else
                    mParams(partCount, 1) = mParams(partCount, 0)
                End If
                partStart = index + 1
            End If
        Next index
    End Sub

End Class
