' Keeps a pool of 25 sphere meshes that act as a terrain brush cursor, and changes ground heights
' under whichever of them are enabled. Each frame RenderSpheres calls UpdateBrush, which enables
' the subset that fits the current mode and shape, snaps the mouse pick to a 32-unit grid, lays
' the spheres out around it, and drops the enabled ones onto the ground before they are drawn.
' RaiseTerrain, LowerTerrain, FloodToPeak, DrainTerrain and LevelToAverage read those sphere
' positions and weights, write each new height to both GameWorld.Land and GameWorld.HeightMap, and
' then refresh the landscape and re-snap objects around the brush. CreateSpheres must run before
' anything that touches a sphere's Mesh, and the edit methods depend on UpdateBrush having placed
' the spheres.
Imports MTV3D65

Public NotInheritable Class TerrainSculptor
    ''' <summary>
    ''' Brush size. Point enables only sphere 0, and each larger mode keeps the previous mode's
    ''' cells and adds more; see ShowBrushSpheres for the counts.
    ''' </summary>
    Public Enum SculptMode
        Point
        Small
        Medium
        Large
    End Enum
    Public Enum BrushType
        Hard
        Soft
        Smooth
    End Enum
    ''' <summary>
    ''' Layout of the cells around the snapped centre. PositionSpheres and ShowBrushSpheres must
    ''' agree on which indices each shape uses.
    ''' </summary>
    Public Enum BrushShape
        Square
        Cross
        VerticalLine
        HorizontalLine
    End Enum

    ''' <summary>
    ''' Weight scales each sphere's share of an edit step. PositionSpheres sets it to 1 for the
    ''' centre, 0.7 for the first ring, 0.5 for the next and 0.3 for the outer Large square ring.
    ''' </summary>
    Public Structure SphereHandle
        Public Mesh As TVMesh
        Public Weight As Single
    End Structure

    ''' <summary>
    ''' These defaults last only until CreateSpheres, which switches to Medium, Soft, Cross and
    ''' speed 3.6.
    ''' </summary>
    Private currentMode As SculptMode = SculptMode.Point
    Private currentBrushType As BrushType = BrushType.Hard
    Private currentBrushShape As BrushShape = BrushShape.Square

    ''' <summary>
    ''' Multiplies the elapsed time in every edit method, so it sets how fast heights change per
    ''' frame.
    ''' </summary>
    Private currentSpeed As Single = 0.1
    Private currentStrength As Single = 1
    ''' <summary>
    ''' FloodToPeak overwrites this before using it.
    ''' </summary>
    Private currentFloodLevel As Single = 0


    ''' <summary>
    ''' Holds 25 elements, indices 0 to 24. Every loop in the class runs 0 To 24, so the array bound
    ''' and the loops must change together.
    ''' </summary>
    Private spheres(24) As SphereHandle
    ''' <summary>
    ''' While True, UpdateBrush leaves the spheres where they last were but still re-enables the
    ''' brush subset and snaps it to the ground.
    ''' </summary>
    Private isPaused As Boolean
    Private reservedValue As Single
    Private reservedText As String
    Private reservedCaption As String

    ''' <summary>
    ''' Builds every mesh disabled and with collision off, so the mouse pick and the downward ray in
    ''' SnapSpheresToGround are not stopped by the spheres themselves.
    ''' </summary>
    Public Sub CreateSpheres()
        Dim index As Integer

        For index = 0 To 24
            spheres(index).Mesh = EngineContext.Scene.CreateMeshBuilder
            spheres(index).Mesh.SetLightingMode(CONST_TV_LIGHTINGMODE.TV_LIGHTING_NORMAL)
            spheres(index).Mesh.CreateSphere(0.9, 8, 8)
            spheres(index).Mesh.Enable(False)
            spheres(index).Mesh.SetMaterial(EngineContext.MaterialFactory.GetMaterialByName("_dark_red_pointer"))
            spheres(index).Mesh.SetCullMode(CONST_TV_CULLING.TV_BACK_CULL)
            spheres(index).Mesh.ComputeNormals()
            spheres(index).Mesh.ComputeBoundings()
            spheres(index).Mesh.ComputeOctree()
            spheres(index).Mesh.SetCollisionEnable(False)
        Next index
        ' These calls replace the field initializers, so a freshly created sculptor starts as a
        ' Medium Cross brush at speed 3.6.
        SetMode(SculptMode.Medium)
        SetBrushType(BrushType.Soft)
        SetBrushShape(BrushShape.Cross)

        SetSpeed(3.6)

    End Sub

    ''' <summary>
    ''' Resetting each structure to Nothing leaves Mesh as Nothing and Weight as 0. Any later member
    ''' that touches Mesh then throws a NullReferenceException until CreateSpheres runs again.
    ''' </summary>
    Public Sub DestroySpheres()
        Dim index As Integer

        For index = 0 To 24
            spheres(index).Mesh.Destroy()
            spheres(index) = Nothing
        Next index

    End Sub

    ''' <summary>
    ''' The order matters. ShowBrushSpheres re-enables the subset first, which undoes any hiding
    ''' from the previous frame and applies mode changes. SnapSpheresToGround runs last, so it acts
    ''' only on the spheres that are still enabled and gives them their y values.
    ''' </summary>
    Public Sub UpdateBrush()

        ShowBrushSpheres()

        If Not isPaused Then
            Dim snappedX As Single
            Dim snappedZ As Single

            Dim pick As TVCollisionResult

            ' Passes the same value 2 that SnapSpheresToGround hands to CastCollision as its
            ' object type.
            pick = EngineContext.Scene.MousePick(InputHandler.MouseX, InputHandler.MouseY, 2)

            If pick.IsCollision Then

                ' CInt rounds to the nearest whole number and sends exact halves to the even one.
                ' An impact at x 100 gives 3.125, so 3 and then 96. An impact at x 112 gives 3.5,
                ' so 4 and then 128, while x 80 gives 2.5, so 2 and then 64.
                snappedX = CInt(pick.GetCollisionImpact.x / 32.0F) * 32
                snappedZ = CInt(pick.GetCollisionImpact.z / 32.0F) * 32

                PositionSpheres(CInt(snappedX), CInt(snappedZ))


            Else
                ' With no ground under the cursor, every sphere is disabled, so the following
                ' SnapSpheresToGround and the edit methods see no spheres at all.
                HideSpheres()
            End If
        End If

        ' Runs even when paused, so frozen spheres still follow height changes made beneath them.
        SnapSpheresToGround()

    End Sub

    ''' <summary>
    ''' Each render redoes the whole brush update, so sphere positions are recomputed on every frame
    ''' in which this is called.
    ''' </summary>
    Public Sub RenderSpheres()

        UpdateBrush()

        Dim index As Integer

        For index = 0 To 24

            ' Only spheres left enabled by ShowBrushSpheres and not disabled by a ground miss in
            ' SnapSpheresToGround are drawn.
            If spheres(index).Mesh.IsEnabled Then

                Dim posX As Single = spheres(index).Mesh.GetPosition.x
                Dim posZ As Single = spheres(index).Mesh.GetPosition.z

                Dim cellX As Integer = CInt(posX / 32.0F - GameWorld.MapOffsetX)
                Dim cellZ As Integer = CInt(posZ / 32.0F - GameWorld.MapOffsetZ)

                If cellX < 0 Then
                    cellX = cellX + 127
                End If
                If cellZ < 0 Then
                    cellZ = cellZ + 127
                End If
                If cellX > 127 Then
                    cellX = cellX - 127
                End If
                If cellZ > 127 Then
                    cellZ = cellZ - 127
                End If
                spheres(index).Mesh.Render()
            End If

        Next index

    End Sub


    ''' <summary>
    ''' Offsets are whole multiples of spacing, which is one 32-unit grid cell. The three tier
    ''' blocks add up, so Large also runs the Small and Medium blocks. Square grows from a 2x2 block
    ''' with the centre at a corner, to 3x3 and then 5x5 around the centre. The line shapes extend
    ''' along x or z one cell per tier.
    ''' </summary>
    Private Sub PositionSpheres(ByVal centerX As Single, ByVal centerZ As Single)
        'This Sub positions the brush spheres

        Dim index As Integer
        Dim points(24) As TV_3DVECTOR
        Dim spacing As Single = 0
        spacing = 32

        points(0).x = centerX
        points(0).z = centerZ
        spheres(0).Weight = 1

        ' Shared by Small, Medium and Large. Point mode skips every block, so only index 0 is
        ' placed and weighted.
        If currentMode = SculptMode.Small Or currentMode = SculptMode.Medium Or currentMode = SculptMode.Large Then
            Select Case currentBrushShape
                Case BrushShape.Square
                    points(1).x = centerX + spacing
                    points(1).z = centerZ
                    points(2).x = centerX + spacing
                    points(2).z = centerZ + spacing
                    points(3).x = centerX
                    points(3).z = centerZ + spacing
                    For index = 1 To 3
                        spheres(index).Weight = 0.7
                    Next index
                ' The four direct neighbours of the centre, with indices 1 to 4 in the order -x,
                ' -z, +x, +z.
                Case BrushShape.Cross
                    points(1).x = centerX - spacing
                    points(1).z = centerZ
                    points(2).x = centerX
                    points(2).z = centerZ - spacing
                    points(3).x = centerX + spacing
                    points(3).z = centerZ
                    points(4).x = centerX
                    points(4).z = centerZ + spacing
                    For index = 1 To 4
                        spheres(index).Weight = 0.7
                    Next index
                ' The line shapes fill index 1 here, index 2 at the opposite side in the Medium
                ' block and index 3 at two cells out in the Large block, which matches the 2, 3
                ' and 4 spheres ShowBrushSpheres enables.
                Case BrushShape.HorizontalLine
                    points(1).x = centerX + spacing
                    points(1).z = centerZ
                    spheres(1).Weight = 0.7
                Case BrushShape.VerticalLine
                    points(1).x = centerX
                    points(1).z = centerZ + spacing
                    spheres(1).Weight = 0.7
            End Select
        End If


        If currentMode = SculptMode.Medium Or currentMode = SculptMode.Large Then
            Select Case currentBrushShape

                Case BrushShape.Square
                    points(4).x = centerX - spacing
                    points(4).z = centerZ + spacing
                    points(5).x = centerX - spacing
                    points(5).z = centerZ
                    points(6).x = centerX - spacing
                    points(6).z = centerZ - spacing
                    points(7).x = centerX
                    points(7).z = centerZ - spacing
                    points(8).x = centerX + spacing
                    points(8).z = centerZ - spacing
                    For index = 4 To 8
                        spheres(index).Weight = 0.5
                    Next index
                ' Fills indices 5 to 11, so a Medium Cross uses 0 to 11, which matches the twelve
                ' spheres ShowBrushSpheres enables.
                Case BrushShape.Cross
                    points(5).x = centerX + spacing
                    points(5).z = centerZ - spacing
                    points(6).x = centerX + 2.0F * spacing
                    points(6).z = centerZ
                    points(7).x = centerX + 2.0F * spacing
                    points(7).z = centerZ + spacing
                    points(8).x = centerX + spacing
                    points(8).z = centerZ + spacing
                    points(9).x = centerX + spacing
                    points(9).z = centerZ + 2.0F * spacing
                    points(10).x = centerX
                    points(10).z = centerZ + 2.0F * spacing
                    points(11).x = centerX - spacing
                    points(11).z = centerZ + spacing
                    For index = 5 To 11
                        spheres(index).Weight = 0.5
                    Next index
                Case BrushShape.HorizontalLine
                    points(2).x = centerX - spacing
                    points(2).z = centerZ
                    spheres(2).Weight = 0.5
                Case BrushShape.VerticalLine
                    points(2).x = centerX
                    points(2).z = centerZ - spacing
                    spheres(2).Weight = 0.5
            End Select
        End If

        If currentMode = SculptMode.Large Then
            Select Case currentBrushShape
                ' The sixteen cells at distance two make up the outer ring of a 5x5 square,
                ' indices 9 to 24. They get the lowest weight, 0.3.
                Case BrushShape.Square
                    points(9).x = centerX + 2.0F * spacing
                    points(9).z = centerZ - spacing
                    points(10).x = centerX + 2.0F * spacing
                    points(10).z = centerZ
                    points(11).x = centerX + 2.0F * spacing
                    points(11).z = centerZ + spacing
                    points(12).x = centerX + 2.0F * spacing
                    points(12).z = centerZ + 2.0F * spacing
                    points(13).x = centerX + spacing
                    points(13).z = centerZ + 2.0F * spacing
                    points(14).x = centerX
                    points(14).z = centerZ + 2.0F * spacing
                    points(15).x = centerX - spacing
                    points(15).z = centerZ + 2.0F * spacing
                    points(16).x = centerX - 2.0F * spacing
                    points(16).z = centerZ + 2.0F * spacing
                    points(17).x = centerX - 2.0F * spacing
                    points(17).z = centerZ + spacing
                    points(18).x = centerX - 2.0F * spacing
                    points(18).z = centerZ
                    points(19).x = centerX - 2.0F * spacing
                    points(19).z = centerZ - spacing
                    points(20).x = centerX - 2.0F * spacing
                    points(20).z = centerZ - 2.0F * spacing
                    points(21).x = centerX - spacing
                    points(21).z = centerZ - 2.0F * spacing
                    points(22).x = centerX
                    points(22).z = centerZ - 2.0F * spacing
                    points(23).x = centerX + spacing
                    points(23).z = centerZ - 2.0F * spacing
                    points(24).x = centerX + 2.0F * spacing
                    points(24).z = centerZ - 2.0F * spacing
                    For index = 9 To 24
                        spheres(index).Weight = 0.3
                    Next index

                ' Fills indices 12 to 20 with weight 0.5, so a Large Cross uses 21 spheres, 0 to
                ' 20.
                Case BrushShape.Cross
                    points(12).x = centerX - spacing
                    points(12).z = centerZ + 2.0F * spacing
                    points(13).x = centerX - 2.0F * spacing
                    points(13).z = centerZ + spacing
                    points(14).x = centerX - 2.0F * spacing
                    points(14).z = centerZ
                    points(15).x = centerX - 2.0F * spacing
                    points(15).z = centerZ - spacing
                    points(16).x = centerX - spacing
                    points(16).z = centerZ - spacing
                    points(17).x = centerX - spacing
                    points(17).z = centerZ - 2.0F * spacing
                    points(18).x = centerX
                    points(18).z = centerZ - 2.0F * spacing
                    points(19).x = centerX + spacing
                    points(19).z = centerZ - 2.0F * spacing
                    points(20).x = centerX + 2.0F * spacing
                    points(20).z = centerZ - spacing
                    For index = 12 To 20
                        spheres(index).Weight = 0.5
                    Next index
                Case BrushShape.HorizontalLine
                    points(3).x = centerX + 2.0F * spacing
                    points(3).z = centerZ
                    spheres(3).Weight = 0.5
                Case BrushShape.VerticalLine
                    points(3).x = centerX
                    points(3).z = centerZ + 2.0F * spacing
                    spheres(3).Weight = 0.5
            End Select
        End If

        ' Every sphere is moved, including disabled ones. Unassigned entries of the local points
        ' array stay at zero. The y of 0 is temporary, because SnapSpheresToGround replaces it
        ' with the ground height.
        For index = 0 To 24
            Dim pointIndex As Integer = index
            spheres(index).Mesh.SetPosition(points(pointIndex).x, 0, points(pointIndex).z)
        Next index
    End Sub

    ''' <summary>
    ''' Returns the result that AdvancedCollision fills in for the segment from startPoint to
    ''' endPoint. objectType is passed through unchanged.
    ''' </summary>
    Public Function CastCollision(ByVal startPoint As TV_3DVECTOR, ByVal endPoint As TV_3DVECTOR, ByVal objectType As Integer) As TV_COLLISIONRESULT
        Dim result As TV_COLLISIONRESULT
        EngineContext.Scene.AdvancedCollision(startPoint, endPoint, result, objectType, 3, 1)
        Return result

    End Function

    ''' <summary>
    ''' Casts a vertical ray through each enabled sphere from y 1000 down to y -1000. A hit sets y
    ''' from Land.GetHeight, not from the impact point. A miss disables the sphere, so it is neither
    ''' drawn nor edited. Ground above 1000 or below -1000 lies outside the ray.
    ''' </summary>
    Private Sub SnapSpheresToGround()
        Dim hit As TV_COLLISIONRESULT

        Dim topPoint As TV_3DVECTOR
        Dim bottomPoint As TV_3DVECTOR
        Dim index As Integer

        For index = 0 To 24
            If spheres(index).Mesh.IsEnabled Then
                topPoint = spheres(index).Mesh.GetPosition
                bottomPoint = spheres(index).Mesh.GetPosition
                topPoint.y = 1000.0F
                bottomPoint.y = -1000.0F
                hit = CastCollision(topPoint, bottomPoint, 2)
                If hit.bHasCollided Then

                    spheres(index).Mesh.SetPosition(topPoint.x, GameWorld.Land.GetHeight(topPoint.x, topPoint.z), topPoint.z)
                Else
                    spheres(index).Mesh.Enable(False)
                End If
            End If
        Next index


    End Sub

    Private Sub HideSpheres()
        Dim index As Integer

        For index = 0 To 24
            spheres(index).Mesh.Enable(False)
        Next index
    End Sub

    ''' <summary>
    ''' Always starts from all disabled, then enables the range 0 to N. N+1 is 1 for Point; 4, 5, 2,
    ''' 2 for Small; 9, 12, 3, 3 for Medium; and 25, 21, 4, 4 for Large, in the order Square, Cross,
    ''' horizontal line, vertical line. Each N must equal the highest index PositionSpheres fills
    ''' for that tier and shape.
    ''' </summary>
    Private Sub ShowBrushSpheres()
        Dim index As Integer

        For index = 0 To 24
            spheres(index).Mesh.Enable(False)
        Next index

        Select Case currentMode
            Case SculptMode.Point
                spheres(0).Mesh.Enable(True)
            Case SculptMode.Small
                Select Case currentBrushShape
                    Case BrushShape.Square
                        For index = 0 To 3
                            spheres(index).Mesh.Enable(True)
                        Next index
                    Case BrushShape.Cross
                        For index = 0 To 4
                            spheres(index).Mesh.Enable(True)
                        Next index
                    Case BrushShape.HorizontalLine
                        For index = 0 To 1
                            spheres(index).Mesh.Enable(True)
                        Next index
                    Case BrushShape.VerticalLine
                        For index = 0 To 1
                            spheres(index).Mesh.Enable(True)
                        Next index
                End Select
            Case SculptMode.Medium
                Select Case currentBrushShape
                    Case BrushShape.Square
                        For index = 0 To 8
                            spheres(index).Mesh.Enable(True)
                        Next index
                    Case BrushShape.Cross
                        For index = 0 To 11
                            spheres(index).Mesh.Enable(True)
                        Next index
                    Case BrushShape.HorizontalLine
                        For index = 0 To 2
                            spheres(index).Mesh.Enable(True)
                        Next index
                    Case BrushShape.VerticalLine
                        For index = 0 To 2
                            spheres(index).Mesh.Enable(True)
                        Next index
                End Select
            Case SculptMode.Large
                Select Case currentBrushShape
                    Case BrushShape.Square
                        For index = 0 To 24
                            spheres(index).Mesh.Enable(True)
                        Next index
                    Case BrushShape.Cross
                        For index = 0 To 20
                            spheres(index).Mesh.Enable(True)
                        Next index
                    Case BrushShape.HorizontalLine
                        For index = 0 To 3
                            spheres(index).Mesh.Enable(True)
                        Next index
                    Case BrushShape.VerticalLine
                        For index = 0 To 3
                            spheres(index).Mesh.Enable(True)
                        Next index
                End Select
        End Select
    End Sub

    Public Function GetMode() As SculptMode
        Return currentMode
    End Function

    ''' <summary>
    ''' Takes effect on the next UpdateBrush, which re-enables and re-lays the spheres.
    ''' </summary>
    Public Sub SetMode(ByVal value As SculptMode)
        currentMode = value
    End Sub

    Public Function GetBrushType() As BrushType
        Return currentBrushType
    End Function

    Public Sub SetBrushType(ByVal value As BrushType)
        currentBrushType = value
    End Sub

    Public Function GetBrushShape() As BrushShape
        Return currentBrushShape
    End Function

    Public Sub SetBrushShape(ByVal value As BrushShape)
        currentBrushShape = value
    End Sub


    Public Function GetSpeed() As Single
        Return currentSpeed
    End Function

    ''' <summary>
    ''' No range check is made. A negative value turns RaiseTerrain into lowering and LowerTerrain
    ''' into raising, and 0 freezes every edit except FloodToPeak, which still moves to the peak.
    ''' </summary>
    Public Sub SetSpeed(ByVal value As Single)
        currentSpeed = value
    End Sub

    Public Function GetStrength() As Single
        Return currentStrength
    End Function

    Public Sub SetStrength(ByVal value As Single)
        currentStrength = value
    End Sub

    Public Function GetFloodLevel() As Single
        Return currentFloodLevel
    End Function

    ''' <summary>
    ''' FloodToPeak replaces this with the measured peak before it uses the value.
    ''' </summary>
    Public Sub SetFloodLevel(ByVal value As Single)
        currentFloodLevel = value
    End Sub

    ''' <summary>
    ''' Each enabled sphere rises by speed × AccurateTimeElapsed × 0.01 × Weight. With speed 3.6,
    ''' elapsed 16 and weight 0.7, that is 0.4032. The base is the sphere's y from the last
    ''' SnapSpheresToGround, so repeated calls without an UpdateBrush between them set the same
    ''' height again rather than adding up.
    ''' </summary>
    Public Sub RaiseTerrain()
        Dim posX As Single
        Dim newHeight As Single
        Dim posZ As Single

        ' These start at 0 and only grow. They end as the largest x and z among enabled spheres,
        ' or 0 if none is larger.
        Dim maxX As Integer
        Dim maxZ As Integer

        Dim index As Integer

        For index = 0 To 24
            If spheres(index).Mesh.IsEnabled Then
                posX = spheres(index).Mesh.GetPosition().x
                posZ = spheres(index).Mesh.GetPosition().z
                newHeight = spheres(index).Mesh.GetPosition().y + currentSpeed * EngineContext.Engine.AccurateTimeElapsed * 0.01F * spheres(index).Weight
                GameWorld.Land.SetHeight(posX, posZ, newHeight)

                ' Converts to a cell relative to the map offset and wraps it once by 127 in either
                ' direction. With posX 4000 and MapOffsetX 120, 125 - 120 gives cell 5. With posX
                ' 3200 and offset 110, 100 - 110 gives -10, which becomes 117.
                Dim cellX As Integer = CInt(posX / 32.0F - GameWorld.MapOffsetX)
                Dim cellZ As Integer = CInt(posZ / 32.0F - GameWorld.MapOffsetZ)

                If cellX < 0 Then
                    cellX = cellX + 127
                End If
                If cellZ < 0 Then
                    cellZ = cellZ + 127
                End If
                If cellX > 127 Then
                    cellX = cellX - 127
                End If
                If cellZ > 127 Then
                    cellZ = cellZ - 127
                End If

                ' HeightMap holds the offset from BaseHeights as a rounded Short: (new height -
                ' base) * 5 + 3. A height of 12.4 over a base of 10 stores 2.4 * 5 + 3 = 15.
                ' BaseHeights takes the absolute cell (posX / 32), but HeightMap takes the cell
                ' relative to MapOffsetX/Z. CShort throws OverflowException outside -32768..32767.
                GameWorld.HeightMap(cellX, cellZ) = CShort((newHeight - GameWorld.BaseHeights(CInt(posX / 32.0F), CInt(posZ / 32.0F))) * 5 + 3)
                If posX > maxX Then
                    maxX = CInt(posX)
                End If
                If posZ > maxZ Then
                    maxZ = CInt(posZ)
                End If
            End If

        Next index
        ' Refreshes cells within 374 units of the furthest corner. With maxX 3200 the range is
        ' CInt(88.3125) = 88 to CInt(111.6875) = 112. Objects are re-snapped only within 74 units
        ' of that corner.
        GameWorld.RefreshLandscape(CInt((maxX - 374) / 32), CInt((maxZ - 374) / 32), CInt((maxX + 374) / 32), CInt((maxZ + 374) / 32))
        ObjectManager.SnapToLand(maxX - 74, maxZ - 74, maxX + 74, maxZ + 74)


    End Sub


    ''' <summary>
    ''' Mirrors RaiseTerrain but subtracts the weighted step, so with speed 3.6, elapsed 16 and
    ''' weight 1 each call takes 0.576 off the last snapped height.
    ''' </summary>
    Public Sub LowerTerrain()
        Dim posX As Single
        Dim newHeight As Single
        Dim posZ As Single

        Dim maxX As Integer
        Dim maxZ As Integer

        Dim index As Integer

        For index = 0 To 24
            If spheres(index).Mesh.IsEnabled Then
                posX = spheres(index).Mesh.GetPosition().x
                posZ = spheres(index).Mesh.GetPosition().z
                newHeight = spheres(index).Mesh.GetPosition().y - currentSpeed * EngineContext.Engine.AccurateTimeElapsed * 0.01F * spheres(index).Weight
                GameWorld.Land.SetHeight(posX, posZ, newHeight)

                Dim cellX As Integer = CInt(posX / 32.0F - GameWorld.MapOffsetX)
                Dim cellZ As Integer = CInt(posZ / 32.0F - GameWorld.MapOffsetZ)

                If cellX < 0 Then
                    cellX = cellX + 127
                End If
                If cellZ < 0 Then
                    cellZ = cellZ + 127
                End If
                If cellX > 127 Then
                    cellX = cellX - 127
                End If
                If cellZ > 127 Then
                    cellZ = cellZ - 127
                End If

                GameWorld.HeightMap(cellX, cellZ) = CShort((newHeight - GameWorld.BaseHeights(CInt(posX / 32.0F), CInt(posZ / 32.0F))) * 5 + 3)
                If posX > maxX Then
                    maxX = CInt(posX)
                End If
                If posZ > maxZ Then
                    maxZ = CInt(posZ)
                End If
            End If

        Next index
        GameWorld.RefreshLandscape(CInt((maxX - 374) / 32), CInt((maxZ - 374) / 32), CInt((maxX + 374) / 32), CInt((maxZ + 374) / 32))
        ObjectManager.SnapToLand(maxX - 74, maxZ - 74, maxX + 74, maxZ + 74)

    End Sub

    ''' <summary>
    ''' Sets every enabled cell to just below the highest ground under the brush. Cells with a
    ''' larger Weight end lower, with the centre lowest. With peak 50, speed 3.6 and elapsed 16, the
    ''' centre becomes 50 - 0.576 = 49.424.
    ''' </summary>
    Public Sub FloodToPeak()
        Dim posX As Single
        Dim newHeight As Single
        Dim posZ As Single
        ' Starts below any ground, so the peak is the brush's own ground, also under water.
        Dim peak As Single = Single.MinValue

        Dim maxX As Integer
        Dim maxZ As Integer

        Dim index As Integer


        ' Reads every sphere's position but compares only the enabled ones. If none is enabled,
        ' peak and currentFloodLevel stay at Single.MinValue and the second loop changes nothing.
        For index = 0 To 24
            posX = spheres(index).Mesh.GetPosition().x
            posZ = spheres(index).Mesh.GetPosition().z
            If spheres(index).Mesh.IsEnabled AndAlso GameWorld.Land.GetHeight(posX, posZ) > peak Then
                peak = GameWorld.Land.GetHeight(posX, posZ)
            End If
        Next index

        currentFloodLevel = peak

        Dim sphereIndex As Integer
        Dim cellX As Integer
        Dim cellZ As Integer

        For sphereIndex = 0 To 24
            If spheres(sphereIndex).Mesh.IsEnabled Then
                posX = spheres(sphereIndex).Mesh.GetPosition().x
                posZ = spheres(sphereIndex).Mesh.GetPosition().z
                ' Starts from the flood level, not from the sphere's own height, so lower cells
                ' jump up to the peak in one call.
                newHeight = currentFloodLevel - currentSpeed * EngineContext.Engine.AccurateTimeElapsed * 0.01F * spheres(sphereIndex).Weight
                GameWorld.Land.SetHeight(posX, posZ, newHeight)

                cellX = CInt(posX / 32.0F - GameWorld.MapOffsetX)
                cellZ = CInt(posZ / 32.0F - GameWorld.MapOffsetZ)

                If cellX < 0 Then
                    cellX = cellX + 127
                End If
                If cellZ < 0 Then
                    cellZ = cellZ + 127
                End If
                If cellX > 127 Then
                    cellX = cellX - 127
                End If
                If cellZ > 127 Then
                    cellZ = cellZ - 127
                End If

                GameWorld.HeightMap(cellX, cellZ) = CShort((newHeight - GameWorld.BaseHeights(CInt(posX / 32.0F), CInt(posZ / 32.0F))) * 5 + 3)
                If posX > maxX Then
                    maxX = CInt(posX)
                End If
                If posZ > maxZ Then
                    maxZ = CInt(posZ)
                End If
            End If

        Next sphereIndex

        GameWorld.RefreshLandscape(CInt((maxX - 374) / 32), CInt((maxZ - 374) / 32), CInt((maxX + 374) / 32), CInt((maxZ + 374) / 32))
        ObjectManager.SnapToLand(maxX - 74, maxZ - 74, maxX + 74, maxZ + 74)

    End Sub

    ''' <summary>
    ''' Every enabled cell drops by amount × speed × AccurateTimeElapsed × 0.001, with no Weight
    ''' applied, so the whole brush sinks evenly. With amount 2, speed 3.6 and elapsed 16, that is
    ''' 0.1152.
    ''' </summary>
    Public Sub DrainTerrain(ByVal amount As Single)
        Dim posX As Single
        Dim newHeight As Single
        Dim posZ As Single

        Dim maxX As Integer
        Dim maxZ As Integer

        Dim index As Integer

        For index = 0 To 24
            If spheres(index).Mesh.IsEnabled Then
                posX = spheres(index).Mesh.GetPosition().x
                posZ = spheres(index).Mesh.GetPosition().z
                ' The 0.001 literal is a Double, so the product is worked out in Double and
                ' narrowed back with CSng.
                newHeight = CSng(spheres(index).Mesh.GetPosition().y - amount * currentSpeed * EngineContext.Engine.AccurateTimeElapsed * 0.001)
                GameWorld.Land.SetHeight(posX, posZ, newHeight)

                Dim cellX As Integer = CInt(posX / 32.0F - GameWorld.MapOffsetX)
                Dim cellZ As Integer = CInt(posZ / 32.0F - GameWorld.MapOffsetZ)

                If cellX < 0 Then
                    cellX = cellX + 127
                End If
                If cellZ < 0 Then
                    cellZ = cellZ + 127
                End If
                If cellX > 127 Then
                    cellX = cellX - 127
                End If
                If cellZ > 127 Then
                    cellZ = cellZ - 127
                End If

                GameWorld.HeightMap(cellX, cellZ) = CShort((newHeight - GameWorld.BaseHeights(CInt(posX / 32.0F), CInt(posZ / 32.0F))) * 5 + 3)
                If posX > maxX Then
                    maxX = CInt(posX)
                End If
                If posZ > maxZ Then
                    maxZ = CInt(posZ)
                End If
            End If
        Next index

        GameWorld.RefreshLandscape(CInt((maxX - 374) / 32), CInt((maxZ - 374) / 32), CInt((maxX + 374) / 32), CInt((maxZ + 374) / 32))
        ObjectManager.SnapToLand(maxX - 74, maxZ - 74, maxX + 74, maxZ + 74)

    End Sub


    ''' <summary>
    ''' Moves each enabled cell a fraction of the way toward the mean height of the enabled spheres.
    ''' The fraction is speed × AccurateTimeElapsed × 0.001. With speed 3.6 and elapsed 16 it is
    ''' 0.0576, so a cell at 10 under an average of 20 becomes 10.576.
    ''' </summary>
    Public Sub LevelToAverage()
        Dim average As Single
        Dim total As Single
        Dim posX As Single
        Dim newHeight As Single
        Dim posZ As Single

        Dim count As Integer
        Dim maxX As Integer
        Dim maxZ As Integer

        Dim index As Integer

        For index = 0 To 24
            If spheres(index).Mesh.IsEnabled Then
                count = count + 1
                total = total + spheres(index).Mesh.GetPosition().y
            End If
        Next index

        ' With no enabled sphere this is 0 divided by 0 in Single, which gives NaN instead of
        ' throwing, and the loop below then writes nothing.
        average = total / count

        Dim sphereIndex As Integer
        Dim cellX As Integer
        Dim cellZ As Integer

        For sphereIndex = 0 To 24
            If spheres(sphereIndex).Mesh.IsEnabled Then
                posX = spheres(sphereIndex).Mesh.GetPosition().x
                posZ = spheres(sphereIndex).Mesh.GetPosition().z
                ' When speed × elapsed reaches 1000 the fraction is 1, and a cell lands exactly on
                ' the average.
                newHeight = CSng(currentSpeed * EngineContext.Engine.AccurateTimeElapsed * 0.001 * (average - spheres(sphereIndex).Mesh.GetPosition().y) + spheres(sphereIndex).Mesh.GetPosition().y)

                cellX = CInt(posX / 32.0F - GameWorld.MapOffsetX)
                cellZ = CInt(posZ / 32.0F - GameWorld.MapOffsetZ)

                If cellX < 0 Then
                    cellX = cellX + 127
                End If
                If cellZ < 0 Then
                    cellZ = cellZ + 127
                End If
                If cellX > 127 Then
                    cellX = cellX - 127
                End If
                If cellZ > 127 Then
                    cellZ = cellZ - 127
                End If

                ' HeightMap is written before Land here, unlike the other edit methods. Both
                ' writes use the same newHeight, so the order changes no value.
                GameWorld.HeightMap(cellX, cellZ) = CShort((newHeight - GameWorld.BaseHeights(CInt(posX / 32.0F), CInt(posZ / 32.0F))) * 5 + 3)
                GameWorld.Land.SetHeight(posX, posZ, newHeight)
                If posX > maxX Then
                    maxX = CInt(posX)
                End If
                If posZ > maxZ Then
                    maxZ = CInt(posZ)
                End If
            End If

        Next sphereIndex

        GameWorld.RefreshLandscape(CInt((maxX - 374) / 32), CInt((maxZ - 374) / 32), CInt((maxX + 374) / 32), CInt((maxZ + 374) / 32))
        ObjectManager.SnapToLand(maxX - 74, maxZ - 74, maxX + 74, maxZ + 74)
    End Sub

    ''' <summary>
    ''' Freezes the brush position only. UpdateBrush still resets which spheres are enabled and
    ''' keeps them on the ground.
    ''' </summary>
    Public Sub SetPaused(ByVal value As Boolean)
        isPaused = value
    End Sub

    ''' <summary>
    ''' index must lie between 0 and 24, or the array access throws IndexOutOfRangeException.
    ''' </summary>
    Public Function IsSphereEnabled(ByVal index As Integer) As Boolean
        Return spheres(index).Mesh.IsEnabled
    End Function

    ''' <summary>
    ''' The y is the ground height from the last SnapSpheresToGround, not any height written by an
    ''' edit method since then.
    ''' </summary>
    Public Function GetSpherePosition(ByVal index As Integer) As TV_3DVECTOR
        Return spheres(index).Mesh.GetPosition

    End Function

End Class
