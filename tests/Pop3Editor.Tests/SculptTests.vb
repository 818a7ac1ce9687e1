Imports System.Reflection
Imports MTV3D65

''' <summary>
''' Sculpting in the 3D view, the brush settings, the input mode from the tabs, the symmetry tool
''' and the minimap, driven through the main window.
''' </summary>
Public Class SculptTests
    Implements IDisposable

    Private Shared ReadOnly Red As Color = Color.FromArgb(255, 255, 0, 0)

    ''' <summary>
    ''' Flat grid and land, no object, Terrain mode, no button held, landscape tab, and the screen's
    ''' pointer off the view, so that only the test moves the mouse over it.
    ''' </summary>
    Private Shared Function Flat() As fmain
        Dim form As fmain = Editor.Form
        Ui(Sub()
               Cursor.Position = Point.Empty
               Array.Clear(GameWorld.HeightMap, 0, GameWorld.HeightMap.Length)
               GameWorld.UpdateHeightmap(0, 0, -1, -1)
               ObjectManager.ClearAllObjects()
               InputHandler.CurrentMode = InputHandler.InputMode.Terrain
               InputHandler.IsObjectPending = False
               InputHandler.IsSelectingMesh = False
               InputHandler.ButtonsHeld = MouseButtons.None
               form.MainTabControl.SelectedTab = form.LogTabPage
           End Sub)
        Return form
    End Function

    ''' <summary>Leaves the window as it starts, with the Medium, Soft, Cross brush.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Dim form As fmain = Flat()
        Ui(Sub()
               form.brushSizeMedRadio.PerformClick()
               form.RadioButton4.PerformClick()
               form.crossShapeRadio.PerformClick()
               GameWorld.MapOffsetX = 0
           End Sub)
    End Sub

    ''' <summary>Moves the mouse to the point of the view over world (x, z) and returns it.</summary>
    Private Shared Function MoveTo(ByVal form As fmain, ByVal x As Single, ByVal z As Single) As Point
        Dim size As Size = Ui(Function() form.renderPreview.ClientSize)
        Dim spot As New Point(CInt(x * size.Width / 4096), CInt(z * size.Height / 4096))
        Mouse(form.renderPreview, "MouseMove", MouseButtons.None, spot.X, spot.Y)
        Return spot
    End Function

    ''' <summary>Holds a button over the view for some frames.</summary>
    Private Shared Sub Hold(ByVal form As fmain, ByVal spot As Point, ByVal button As MouseButtons)
        Mouse(form.renderPreview, "MouseDown", button, spot.X, spot.Y)
        Wait(150)
        Mouse(form.renderPreview, "MouseUp", button, spot.X, spot.Y)
    End Sub

    Private Shared Function Raw(ByVal x As Integer, ByVal z As Integer) As Short
        Return Ui(Function() GameWorld.HeightMap(x, z))
    End Function

    Private Shared Function Ground(ByVal x As Integer, ByVal z As Integer) As Single
        Return Ui(Function() GameWorld.Land.GetHeight(x * 32, z * 32))
    End Function

    ''' <summary>The size radios (Point to Large), then the shape radios (Square, Cross, VerticalLine, HorizontalLine).</summary>
    Private Shared Function Radios(ByVal form As fmain) As RadioButton()
        Return {form.RadioButton1, form.brushSizeSmallRadio, form.brushSizeMedRadio, form.RadioButton2, form.squareShapeRadio, form.crossShapeRadio, form.verticalLineShapeRadio, form.horizontalLineShapeRadio}
    End Function

    Private Shared Sub Click(ByVal ParamArray radios() As RadioButton)
        Ui(Sub() Array.ForEach(radios, Sub(r) r.PerformClick()))
    End Sub

    <Fact>
    Public Sub BrushRadiosAndSpeedSliderSetTheSculptor()
        Dim form As fmain = Flat()
        Ui(Sub()
               Dim sculptor As TerrainSculptor = EngineContext.Sculptor
               ' The type radios give Hard, Soft, Smooth, Hard.
               Dim types() As RadioButton = {form.RadioButton3, form.RadioButton4, form.RadioButton6, form.RadioButton5}
               For k As Integer = 0 To 3
                   Click(Radios(form)(k), Radios(form)(4 + k), types(k))
                   Assert.Equal(CType(k, TerrainSculptor.SculptMode), sculptor.GetMode())
                   Assert.Equal(CType(k, TerrainSculptor.BrushShape), sculptor.GetBrushShape())
                   Assert.Equal(CType(k Mod 3, TerrainSculptor.BrushType), sculptor.GetBrushType())
               Next
               Dim scroll As MethodInfo = GetType(TrackBar).GetMethod("OnScroll", BindingFlags.Instance Or BindingFlags.NonPublic)
               For Each value As Integer In {7, 18}
                   form.TrackBar1.Value = value
                   scroll.Invoke(form.TrackBar1, New Object() {EventArgs.Empty})
                   Assert.Equal(value * 0.2, sculptor.GetSpeed(), 4)
               Next
               ' A new window starts on the radios of the sculptor's start values: Medium, Soft, Cross.
               Using fresh As New fmain()
                   Assert.True(fresh.brushSizeMedRadio.Checked And fresh.RadioButton4.Checked And fresh.crossShapeRadio.Checked And fresh.TrackBar1.Value = 18)
               End Using
           End Sub)
    End Sub

    <Fact>
    Public Sub HeldLeftButtonRaisesAndRightButtonLowersTheGroundUnderTheBrush()
        Dim form As fmain = Flat()
        Click(form.RadioButton1, form.RadioButton5)
        Dim slot As Integer = Ui(Function()
                                     ' Two objects, as SnapToLand skips a map whose only slot is 0; the second stands by the brush.
                                     ObjectManager.CreateObject(ObjectManager.E_ObjectClass.OT_Scenery, 1, 10, 10, 0)
                                     Return ObjectManager.CreateObject(ObjectManager.E_ObjectClass.OT_Scenery, 1, 174, 99, 0)
                                 End Function)
        Dim spot As Point = MoveTo(form, 1280, 1600)
        Hold(form, spot, MouseButtons.Left)
        Dim raised As Short = Raw(40, 50)
        Assert.True(raised > 0 And Ground(40, 50) > 0)
        Ui(Sub()
               Dim position As TV_3DVECTOR = GameWorld.Objects(slot).Mesh.GetPosition()
               Assert.True(position.y > 0)
               Assert.Equal(GameWorld.Land.GetHeight(position.x, position.z), position.y)
           End Sub)
        Hold(form, spot, MouseButtons.Right)
        Assert.True(Raw(40, 50) < raised)
    End Sub

    <Fact>
    Public Sub BrushTypeChoosesTheSculptingCallOnlyInTerrainModeOverTheLand()
        Dim form As fmain = Flat()
        Dim spot As Point = MoveTo(form, 1280, 1600)
        Click(form.brushSizeMedRadio, form.crossShapeRadio, form.RadioButton4)
        Ui(Sub() GameWorld.HeightDifference(40, 50, 503))
        ' Soft: the left button floods the ground under the brush up to just under the peak, the right one drains it.
        Hold(form, spot, MouseButtons.Left)
        Dim flooded As Single = Ground(41, 50)
        Assert.True(flooded > 50 And Ground(40, 50) <= 100)
        Hold(form, spot, MouseButtons.Right)
        Assert.True(Ground(41, 50) < flooded)
        ' Smooth: the left button levels toward the average; the right one does nothing.
        Click(form.RadioButton6)
        Ui(Sub() GameWorld.HeightDifference(41, 50, 0))
        Dim peak As Single = Ground(40, 50)
        Hold(form, spot, MouseButtons.Right)
        Assert.Equal(peak, Ground(40, 50))
        Hold(form, spot, MouseButtons.Left)
        Assert.True(Ground(40, 50) < peak And Ground(41, 50) > 0)
        ' Hard: nothing changes outside Terrain mode, nor with the mouse off the land.
        Click(form.RadioButton5)
        Dim before As Single = Ground(40, 50)
        Ui(Sub() InputHandler.CurrentMode = InputHandler.InputMode.Scripts)
        Hold(form, spot, MouseButtons.Left)
        Ui(Sub() InputHandler.CurrentMode = InputHandler.InputMode.Terrain)
        Hold(form, MoveTo(form, 5000, 1600), MouseButtons.Left)
        Assert.Equal(before, Ground(40, 50))
        Assert.False(Ui(Function() EngineContext.Sculptor.IsSphereEnabled(0)))
    End Sub

    <Fact>
    Public Sub SoftPointPressFloodsToThePeakUnderTheBrushOnlyAndStoresTheLandscapeHeight()
        Dim form As fmain = Flat()
        Click(form.RadioButton1, form.RadioButton4)
        ' The spheres the Point brush leaves out stand at the raised corner; the ground under the
        ' brush lies deep under water and floods from there.
        Ui(Sub()
               GameWorld.HeightDifference(0, 0, 543)
               GameWorld.HeightDifference(100, 60, -500)
           End Sub)
        Hold(form, MoveTo(form, 3200, 1920), MouseButtons.Left)
        Assert.True(Ground(100, 60) < -100)
        Assert.Equal(CShort(Ground(100, 60) * 5 + 3), Raw(100, 60))
    End Sub

    <Fact>
    Public Sub BrushLayoutsFollowSizeAndShape()
        Dim form As fmain = Flat()
        MoveTo(form, 2048, 2048)
        Ui(Sub()
               ' Enabled spheres by size and shape.
               Dim counts(,) As Integer = {{1, 1, 1, 1}, {4, 5, 2, 2}, {9, 12, 3, 3}, {25, 21, 4, 4}}
               Dim layouts(3, 3) As String
               For size As Integer = 0 To 3
                   For shape As Integer = 0 To 3
                       Click(Radios(form)(size), Radios(form)(4 + shape))
                       EngineContext.RenderFrame()
                       Dim s As TerrainSculptor = EngineContext.Sculptor
                       Dim centre As TV_3DVECTOR = s.GetSpherePosition(0)
                       Dim cells = From i In Enumerable.Range(0, 25) Where s.IsSphereEnabled(i) Select CStr((s.GetSpherePosition(i).x - centre.x) / 32) & "," & CStr((s.GetSpherePosition(i).z - centre.z) / 32)
                       Assert.Equal(counts(size, shape), cells.Count())
                       layouts(size, shape) = String.Join(" ", cells.OrderBy(Function(c) c, StringComparer.Ordinal))
                   Next
               Next
               Assert.Equal("0,0 0,1 1,0 1,1", layouts(1, 0))
               Assert.Equal("0,-1 0,0 0,1 0,2", layouts(3, 2))
               ' Large Square is the 5 x 5 block around the centre, Large Cross the same less its corners.
               Dim block = From x In Enumerable.Range(-2, 5) From z In Enumerable.Range(-2, 5) Select CStr(x) & "," & CStr(z)
               Assert.Equal(String.Join(" ", block.OrderBy(Function(c) c, StringComparer.Ordinal)), layouts(3, 0))
               Assert.Equal(String.Join(" ", block.Except({"-2,-2", "-2,2", "2,-2", "2,2"}).OrderBy(Function(c) c, StringComparer.Ordinal)), layouts(3, 1))
           End Sub)
    End Sub

    <Fact>
    Public Sub BrushSnapsTo32UnitsOnTheGroundAndWrapsCellsAtTheMapEdge()
        Dim form As fmain = Flat()
        Dim width As Integer = Ui(Function() form.renderPreview.ClientSize.Width)
        For pixel As Integer = 300 To 304
            Dim x As Integer = pixel
            Mouse(form.renderPreview, "MouseMove", MouseButtons.None, x, 300)
            Ui(Sub()
                   EngineContext.RenderFrame()
                   Dim centre As TV_3DVECTOR = EngineContext.Sculptor.GetSpherePosition(0)
                   Assert.Equal(0.0F, centre.x Mod 32)
                   Assert.True(Math.Abs(centre.x - x * 4096.0F / width) <= 16)
                   Assert.Equal(GameWorld.Land.GetHeight(centre.x, centre.z), centre.y)
               End Sub)
        Next
        ' With a map offset, a cell left of 0 gains 127 and a cell past 127 loses 127.
        Click(form.RadioButton1, form.RadioButton5)
        Ui(Sub() GameWorld.MapOffsetX = 1)
        Hold(form, MoveTo(form, 0, 1600), MouseButtons.Left)
        Assert.True(Raw(126, 50) > 0)
        Ui(Sub() GameWorld.MapOffsetX = -1)
        Hold(form, MoveTo(form, 4064, 1600), MouseButtons.Left)
        Assert.True(Raw(1, 50) > 0)
    End Sub

    <Fact>
    Public Sub TabChangeSetsTheInputModeByCaption()
        Dim form As fmain = Flat()
        Ui(Sub()
               InputHandler.CurrentMode = InputHandler.InputMode.Objects
               form.MainTabControl.SelectedTab = form.TabPage1
               Assert.Equal(InputHandler.InputMode.Objects, InputHandler.CurrentMode)
               ' The mode captions are hidden strings: a tab with the Terrain caption takes a mode from them.
               Dim caption As String = form.LogTabPage.Text
               form.LogTabPage.Text = StringResolver.DecodeString(1445692312)
               form.MainTabControl.SelectedTab = form.LogTabPage
               form.LogTabPage.Text = caption
               Assert.NotEqual(InputHandler.InputMode.Objects, InputHandler.CurrentMode)
           End Sub)
    End Sub

    <Fact>
    Public Sub MirrorRadiosOutlineTheirRegionAndTheButtonCopiesItOverGridObjectsLandAndMinimap()
        Dim form As fmain = Flat()
        Ui(Sub()
               form.MainTabControl.SelectedTab = form.TabPage1
               Dim preview As Func(Of Integer, Integer, Color) = Function(x, y) DirectCast(form.PictureBox3.Image, Bitmap).GetPixel(x, y)
               ' Horizontal: columns 0 to 63 are copied onto 127 down to 64; 63 keeps its value and a bump at 64 is gone.
               GameWorld.HeightMap(10, 20) = 600
               GameWorld.HeightMap(120, 30) = 400
               GameWorld.HeightMap(63, 50) = 300
               GameWorld.HeightMap(64, 60) = 500
               form.RadioButton23.PerformClick()
               Assert.Equal({True, False}, {preview(64, 100) = Red, preview(100, 64) = Red})
               form.doSymButton.PerformClick()
               Assert.Equal({600S, 0S}, {GameWorld.HeightMap(117, 20), GameWorld.HeightMap(120, 30)})
               Assert.Equal({300S, 300S, 0S, 0S}, {GameWorld.HeightMap(63, 50), GameWorld.HeightMap(64, 50), GameWorld.HeightMap(63, 60), GameWorld.HeightMap(64, 60)})
               Assert.Equal(119.4F, GameWorld.Land.GetHeight(117 * 32, 20 * 32), 3)
               Assert.Equal(Color.FromArgb(255, 74, 50, 33), DirectCast(form.PictureBox1.Image, Bitmap).GetPixel(117, 20))
               ' Vertical: rows 0 to 63, and the scenery on them, are copied onto 127 down to 64.
               GameWorld.HeightMap(117, 20) = 0
               GameWorld.HeightMap(50, 63) = 300
               GameWorld.HeightMap(60, 64) = 500
               ObjectManager.CreateObject(ObjectManager.E_ObjectClass.OT_Scenery, 1, 100, 40, 0)
               form.RadioButton22.PerformClick()
               Assert.Equal({True, False}, {preview(100, 64) = Red, preview(64, 100) = Red})
               form.doSymButton.PerformClick()
               Assert.Equal(600S, GameWorld.HeightMap(10, 107))
               Assert.Equal({300S, 300S, 0S, 0S}, {GameWorld.HeightMap(50, 63), GameWorld.HeightMap(50, 64), GameWorld.HeightMap(60, 63), GameWorld.HeightMap(60, 64)})
               Assert.Contains(GameWorld.Objects.Take(ObjectManager.LastObjectIndex + 1), Function(o) Not o.IsFree AndAlso o.Mesh.GetPosition().z = 215 * 16 + 8)
               ' Four-way: the top-left quadrant is copied into all four.
               ObjectManager.ClearAllObjects()
               GameWorld.HeightMap(10, 107) = 0
               form.RadioButton21.PerformClick()
               Assert.Equal({True, False}, {preview(64, 30) = Red, preview(64, 100) = Red})
               form.doSymButton.PerformClick()
               Assert.Equal({600S, 600S, 600S}, {GameWorld.HeightMap(117, 20), GameWorld.HeightMap(10, 107), GameWorld.HeightMap(117, 107)})
           End Sub)
    End Sub

    <Fact>
    Public Sub MirroredSceneryAndFollowersStandAtTheMirroredCellOfTheirOriginal()
        Dim form As fmain = Flat()
        Ui(Sub()
               form.MainTabControl.SelectedTab = form.TabPage1
               ' A mirror takes cell c to 255 - c on its axis and keeps the other cell.
               Dim cells As Func(Of String) = Function() String.Join(" ", From o In GameWorld.Objects.Take(ObjectManager.LastObjectIndex + 1) Where Not o.IsFree Select CStr((o.PosX - 8) / 16) & "," & CStr((o.PosZ - 8) / 16))
               ObjectManager.CreateObject(ObjectManager.E_ObjectClass.OT_Scenery, 1, 194, 41, 0)
               form.RadioButton23.PerformClick()
               form.doSymButton.PerformClick()
               Assert.Equal("194,41 61,41", cells())
               form.RadioButton22.PerformClick()
               form.doSymButton.PerformClick()
               Assert.Equal("194,41 61,41 194,214 61,214", cells())
               ObjectManager.ClearAllObjects()
               ObjectManager.CreateObject(ObjectManager.E_ObjectClass.OT_Scenery, 1, 194, 41, 0)
               form.RadioButton21.PerformClick()
               form.doSymButton.PerformClick()
               Assert.Equal("194,41 61,41 194,214 61,214", cells())
               ' A follower's tile x goes to 256 - x, with its class, type and owner.
               ObjectManager.ClearAllObjects()
               ObjectManager.SpawnObject(New GameWorld.ObjectRecord With {.ObjectClass = ObjectManager.E_ObjectClass.OT_Followers, .ModelType = ObjectManager.E_FollowerTypes.Brave, .Owner = 2}, 195, 116)
               form.RadioButton23.PerformClick()
               form.doSymButton.PerformClick()
               Assert.Equal({"OT_Followers 2 2 195 116", "OT_Followers 2 2 61 116"}, From o In GameWorld.Objects.Take(ObjectManager.LastObjectIndex + 1) Where Not o.IsFree Select String.Join(" ", o.ObjectClass, o.ModelType, o.Owner, o.TileX, o.TileZ))
               ' File > New leaves the object table at one free slot, as at start.
               ObjectManager.ClearAllObjects()
               form.newMenuItem.PerformClick()
           End Sub)
    End Sub

    <Fact>
    Public Sub MinimapTimerShowsTheCurrentGrid()
        Dim form As fmain = Flat()
        Ui(Sub() GameWorld.HeightMap(5, 7) = 1000)
        Wait(450)
        Ui(Sub()
               Dim minimap As Bitmap = DirectCast(form.PictureBox1.Image, Bitmap)
               Assert.Equal(Color.FromArgb(255, 124, 84, 56), minimap.GetPixel(5, 7))
               ' Scaled heights of 1 or less are water, with a random blue.
               Assert.Equal({135, 155}, {CInt(minimap.GetPixel(6, 7).R), CInt(minimap.GetPixel(6, 7).G)})
           End Sub)
    End Sub

End Class
