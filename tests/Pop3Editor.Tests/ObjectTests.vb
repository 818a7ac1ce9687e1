Imports System.Reflection

''' <summary>
''' Objects: class and type, spawn, select, delete, trigger occupants and the random map generator,
''' driven through the main form's General and Settings tabs and the 3D view.
''' </summary>
Public Class ObjectTests
    Implements IDisposable

    ''' <summary>
    ''' Two members share the value 1, so GetEnumEntries cannot key them apart; the enum test
    ''' expects Nothing for this type.
    ''' </summary>
    Private Enum Twins
        First = 1
        Second = 1
    End Enum

    ''' <summary>Empties the object table and list and shows the General tab's object page.</summary>
    Private Function Fresh() As fmain
        Dim form As fmain = Editor.Form
        Ui(Sub()
               ' Each test starts from an empty table in Terrain mode, so a click in the view
               ' selects nothing until a test presses Spawn or switches to Objects mode.
               ObjectManager.ClearAllObjects()
               InputHandler.CurrentMode = InputHandler.InputMode.Terrain
               ' The object list, the type combos and the Delete button are used from the General
               ' tab's header page.
               form.MainTabControl.SelectedTab = form.SecondTabPage
               form.DetailTabControl.SelectedTab = form.HeaderTabPage
           End Sub)
        Return form
    End Function

    ''' <summary>Leaves the object table empty, as at start.</summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit disposes the class instance after each test, so every test leaves the table empty
        ' for the next one.
        Ui(Sub() ObjectManager.ClearAllObjects())
    End Sub

    ''' <summary>Picks class, type and team rows, presses Spawn and clicks the 3D view at (x, y).</summary>
    Private Sub Spawn(ByVal classRow As Integer, ByVal typeRow As Integer, ByVal team As Integer, ByVal x As Integer, ByVal y As Integer)
        Dim form As fmain = Editor.Form
        Ui(Sub()
               form.objectFamilyCombo.SelectedIndex = classRow
               form.objectTypeCombo.SelectedIndex = typeRow
               form.objectPlayerOwnCombo.SelectedIndex = team
               ' The button only arms the placement; the object is made by the click that follows,
               ' after which IsObjectPending reads False again.
               form.objectCreateButton.PerformClick()
           End Sub)
        ClickView(x, y)
    End Sub

    Private Sub ClickView(ByVal x As Integer, ByVal y As Integer)
        Mouse(Editor.Form.renderPreview, "MouseDown", MouseButtons.Left, x, y)
        Mouse(Editor.Form.renderPreview, "MouseUp", MouseButtons.Left, x, y)
    End Sub

    ''' <summary>The land point (x, z) under (x, y) of the 3D view.</summary>
    Private Function LandAt(ByVal x As Integer, ByVal y As Integer) As PointF
        Dim view As Size = Ui(Function() Editor.Form.renderPreview.ClientSize)
        ' The view spans the 4096-unit land across its client size: in a 512-pixel-wide view, x =
        ' 100 gives 100 * 4096 / 512 = 800 units, which is grid cell 800 / 32 = 25.
        Return New PointF(x * 4096.0F / view.Width, y * 4096.0F / view.Height)
    End Function

    Private Function Obj(ByVal slot As Integer) As GameWorld.ObjectRecord
        Return GameWorld.Objects(slot)
    End Function

    ''' <summary>
    ''' PointF.Y carries the land z here, so it is checked against the mesh's z.
    ''' </summary>
    Private Sub AssertUnder(ByVal slot As Integer, ByVal point As PointF, ByVal within As Single)
        Dim position As MTV3D65.TV_3DVECTOR = Obj(slot).Mesh.GetPosition()
        Assert.InRange(position.x, point.X - within, point.X + within)
        Assert.InRange(position.z, point.Y - within, point.Y + within)
    End Sub

    <Fact>
    Public Sub ClassAndTypeCombosFillTheTypeListAndSetThePendingClassAndType()
        Dim form As fmain = Fresh()
        Ui(Sub()
               form.objectFamilyCombo.SelectedIndex = 2
               Assert.Equal(2, ObjectManager.PendingClass)
               Assert.Equal([Enum].GetValues(GetType(ObjectManager.E_BuildingTypes)).Length, form.objectTypeCombo.Items.Count)
               form.objectTypeCombo.SelectedIndex = 4
               Assert.Equal(CInt(ObjectManager.E_BuildingTypes.Temple), ObjectManager.PendingType)
               form.objectFamilyCombo.SelectedIndex = 3
               Assert.Equal(0, form.objectTypeCombo.Items.Count)
           End Sub)
    End Sub

    <Fact>
    Public Sub SpawnPlacesOneObjectOfEachClassUnderTheNextClickAndListsIt()
        Dim form As fmain = Fresh()
        ' Raised ground under the first click, where the follower stands.
        Dim hill As New Point(CInt(LandAt(100, 100).X / 32), CInt(LandAt(100, 100).Y / 32))
        Ui(Sub() GameWorld.HeightDifference(hill.X, hill.Y, 503))
        Spawn(1, 1, 1, 100, 100)
        Assert.False(Ui(Function() InputHandler.IsObjectPending))
        Spawn(2, 0, 2, 300, 100)
        Spawn(5, 8, 3, 100, 300)
        Spawn(6, 5, 0, 300, 300)
        Spawn(6, 0, 0, 200, 200)
        ' A balloon hut (row 10).
        Spawn(2, 10, 1, 200, 300)
        Ui(Sub()
               ' Class, type and owner for slots 0 to 3. The class row is the class value, and the
               ' owner is the team row. The type values here sit one above their rows: class 1 row
               ' 1 is type 2, and class 5 row 8 is type 9.
               Dim expected(,) As Integer = {{1, 2, 1}, {2, 1, 2}, {5, 9, 3}, {6, 6, 0}}
               For slot As Integer = 0 To 3
                   Assert.False(Obj(slot).IsFree)
                   Assert.Equal(expected(slot, 0), CInt(Obj(slot).ObjectClass))
                   Assert.Equal(expected(slot, 1), Obj(slot).ModelType)
                   Assert.Equal(expected(slot, 2), Obj(slot).Owner)
               Next
               AssertUnder(0, LandAt(100, 100), 8)
               ' Int floors the land x to its tile, so the building is checked by its column
               ' rather than by its mesh.
               Assert.Equal(CInt(Int(LandAt(300, 100).X / 32)), Obj(1).TileX)
               AssertUnder(2, LandAt(100, 300), 8)
               AssertUnder(3, LandAt(300, 300), 8)
               ' A Light has no mesh to place; its record lies under the click.
               Assert.InRange(Obj(4).PosX, LandAt(200, 200).X - 8, LandAt(200, 200).X + 8)
               Assert.InRange(Obj(4).PosZ, LandAt(200, 200).Y - 8, LandAt(200, 200).Y + 8)
               Dim follower As MTV3D65.TV_3DVECTOR = Obj(0).Mesh.GetPosition()
               Assert.True(follower.y > 10)
               ' The follower stands on the land under it, at the height the hill gives it.
               Assert.Equal(GameWorld.Land.GetHeight(follower.x, follower.z), follower.y)
               ' The hill goes back to 0 once the follower's height has been checked.
               GameWorld.HeightDifference(hill.X, hill.Y, 0)
               ' The balloon hut takes its 3 x 3 tiles from the click, as the other huts do.
               Assert.Equal(CInt(ObjectManager.E_BuildingTypes.BalloonHut), Obj(5).ModelType)
               Assert.Equal(CInt(Int(LandAt(200, 300).X / 32)), Obj(5).TileX)
               ' The far corner of the hut's 3 x 3 block, two tiles from TileX and TileZ, holds 5,
               ' the hut's slot.
               Assert.Equal(5, GameWorld.OccupiedCells(Obj(5).TileX + 2, Obj(5).TileZ + 2))
               ' The wider margin of 80 allows for a 3 x 3 building whose mesh does not stand
               ' exactly on the click.
               AssertUnder(5, LandAt(200, 300), 80)
               ' Followers, buildings and scenery write a row; a trigger does not.
               Assert.Equal(4, form.mapObjectsList.Items.Count)
               Assert.StartsWith("(0)", form.mapObjectsList.Items(0).ToString())
           End Sub)
    End Sub

    <Fact>
    Public Sub ChoosingARowOrClickingAnObjectInObjectsModeSelectsItAndShowsItsValues()
        Dim form As fmain = Fresh()
        Spawn(6, 5, 0, 300, 300)
        Spawn(1, 3, 2, 100, 100)
        Spawn(2, 8, 0, 500, 100)
        Spawn(2, 12, 0, 500, 300)
        Ui(Sub()
               With GameWorld.Objects(0)
                   ' Values written straight into the trigger, so that selecting it later must
                   ' show each one in the Settings controls. Occupant slot 4 holds 1, which
                   ' becomes the trigger list's first item.
                   .GeneralKind = 2 : .GeneralParamA = 7 : .GeneralParamE = 900 : .GeneralFlagB = True
                   .Occupants(4) = 1
               End With
               ' Row 0 is the follower in slot 1, because the trigger in slot 0 writes no row.
               form.mapObjectsList.SelectedIndex = 0
               Assert.Equal(1, ObjectManager.Selection.ObjectIndex)
               Assert.True(Obj(1).IsSelected)
               Assert.Equal(1, form.objectFamilyCombo.SelectedIndex)
               Assert.Equal(3, form.objectTypeCombo.SelectedIndex)
               Assert.Equal(2, form.objectPlayerOwnCombo.SelectedIndex)
               ' The building type rows follow the type values, which jump from 8 to 13.
               form.mapObjectsList.SelectedIndex = 1
               Assert.Equal(8, form.objectTypeCombo.SelectedIndex)
               form.mapObjectsList.SelectedIndex = 2
               Assert.Equal(12, form.objectTypeCombo.SelectedIndex)
               ' In Objects mode the following click selects the object under it instead of
               ' sculpting.
               InputHandler.CurrentMode = InputHandler.InputMode.Objects
           End Sub)
        ClickView(300, 300)
        Ui(Sub()
               InputHandler.CurrentMode = InputHandler.InputMode.Terrain
               ' Selecting the trigger also clears the IsSelected flag that the follower's row had
               ' set.
               Assert.Equal(0, ObjectManager.Selection.ObjectIndex)
               Assert.True(Obj(0).IsSelected)
               Assert.False(Obj(1).IsSelected)
               Assert.Equal(6, form.objectFamilyCombo.SelectedIndex)
               Assert.Equal(5, form.objectTypeCombo.SelectedIndex)
               Assert.Equal(1, CInt(form.stoneTriggersList.Items(0)))
               Assert.Equal(2, form.stoneTypeCombo.SelectedIndex)
               Assert.Equal("7", form.prayTimeText.Text)
               Assert.Equal("900", form.InactiveTimeTextBox.Text)
               Assert.True(form.StartInactiveCheckBox.Checked)
           End Sub)
    End Sub

    <Fact>
    Public Sub DeleteReleasesTheSelectedObjectAndItsRowAndTheNextSpawnReusesItsSlot()
        Dim form As fmain = Fresh()
        Spawn(5, 0, 0, 100, 300)
        Spawn(2, 0, 1, 300, 100)
        Spawn(1, 1, 1, 100, 100)
        Ui(Sub()
               ' The building's row, then the follower's, each while other rows are listed.
               For Each slot As Integer In {1, 2}
                   Dim mesh As MTV3D65.TVMesh = Obj(slot).Mesh
                   ' Row 1 both times: once the building's row is gone, the follower's row moves
                   ' up to 1.
                   form.mapObjectsList.SelectedIndex = 1
                   form.DeleteItemButton.PerformClick()
                   Assert.True(Obj(slot).IsFree)
                   ' Delete drops the slot's mesh reference and disables the old mesh, so nothing
                   ' stays drawn.
                   Assert.Null(Obj(slot).Mesh)
                   Assert.False(mesh.IsEnabled())
               Next
               Assert.False(Obj(0).IsFree)
               ' Only the scenery's row is left, and it starts with its slot 0.
               Assert.StartsWith("0", form.mapObjectsList.Items.Cast(Of Object).Single().ToString())
           End Sub)
        ' Slots 1 and 2 are both free, and the new object takes 1, the lower one.
        Spawn(5, 0, 0, 200, 200)
        Ui(Sub() Assert.False(Obj(1).IsFree))
    End Sub

    <Fact>
    Public Sub AnOccupantIsAddedByClickingAnObjectAndRemovedFromTheOccupantList()
        Dim form As fmain = Fresh()
        Spawn(6, 5, 0, 300, 300)
        Spawn(1, 1, 1, 100, 100)
        Ui(Sub()
               ' Only a selected trigger takes occupants.
               form.DetailTabControl.SelectedTab = form.BodyTabPage
               ' The follower in slot 1 is selected first; it is not a trigger, so the button must
               ' not start a pick.
               ObjectManager.Selection.ObjectIndex = 1
               form.addTriggerButton.PerformClick()
               Assert.False(InputHandler.IsSelectingMesh)
               ObjectManager.Selection.ObjectIndex = 0
               form.addTriggerButton.PerformClick()
               Assert.True(InputHandler.IsSelectingMesh)
           End Sub)
        ' The pick click runs under Answered, which answers any message that adding the occupant
        ' raises.
        Answered(Sub() ClickView(100, 100))
        Ui(Sub()
               Assert.False(InputHandler.IsSelectingMesh)
               Assert.Contains(1, Obj(0).Occupants)
               ' The link goes both ways: the follower's ParentId is the trigger's GeneralId.
               Assert.Equal(Obj(0).GeneralId, Obj(1).ParentId)
               Assert.Equal(1, form.stoneTriggersList.Items.Count)
               form.stoneTriggersList.SelectedIndex = 0
               ' The list items are occupant slot numbers, and removal goes by that number.
               ObjectManager.RemoveOccupant(CInt(form.stoneTriggersList.SelectedItem.ToString))
               Assert.DoesNotContain(1, Obj(0).Occupants)
               Assert.Equal(0, form.stoneTriggersList.Items.Count)
           End Sub)
    End Sub

    <Fact>
    Public Sub AnOccupantIsTakenOnceAndATriggerHoldsTen()
        Fresh()
        Spawn(6, 5, 0, 300, 300)
        ' Eleven more triggers, filling slots 1 to 11.
        For k As Integer = 1 To 11
            Spawn(6, 5, 0, 100, 100)
        Next
        ' Each refusal shows a message, which is answered.
        Answered(Sub()
                     ObjectManager.Selection.ObjectIndex = 0
                     ' The second 5 is refused as a duplicate. Then 5, 1 to 4 and 6 to 10 make ten
                     ' occupants, and 11 is refused because the trigger is full.
                     For Each slot As Integer In {5, 5, 1, 2, 3, 4, 6, 7, 8, 9, 10, 11}
                         ObjectManager.AddOccupant(slot)
                     Next
                 End Sub)
        Ui(Sub()
               Assert.Equal(Enumerable.Range(1, 10), Obj(0).Occupants.OrderBy(Function(o) o))
               ' The refused slot 11 never receives the parent link.
               Assert.NotEqual(Obj(0).GeneralId, Obj(11).ParentId)
           End Sub)
    End Sub

    <Fact>
    Public Sub GenerateWithAScriptAndATypedPlayerCountRebuildsTheMap()
        Dim form As fmain = Fresh()
        Spawn(1, 1, 1, 100, 100)
        Ui(Sub()
               form.mapObjectsList.SelectedIndex = 0
               form.MainTabControl.SelectedTab = form.TabPage1
               ' A tall cell, to show that generating overwrites the whole grid.
               GameWorld.HeightMap(40, 70) = 1000
               ' The script button's file dialog is modal: the script text is stored as it stores it.
               GetType(fmain).GetField("_scriptSource", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, "one" & vbCrLf & "two" & vbCrLf)
               ' The count is typed as text rather than picked as a row, and it still reaches the
               ' generator as 3.
               form.ComboBox1.Text = "3"
               form.Button5.PerformClick()
               Assert.Equal(3, TextureLoader.Generator.PlayerCount)
               ' The button is enabled again once the generation has finished.
               Assert.True(form.Button5.Enabled)
               ' No command is recognised, so every cell becomes water.
               Assert.Equal(-5, GameWorld.HeightMap(40, 70))
               ' Grid -5 becomes land height (-5 - 3) / 5 = -1.6. The other tests hold the same
               ' scale, where 600 becomes 119.4.
               Assert.Equal(-1.6F, GameWorld.Land.GetHeight(40 * 32, 70 * 32), 3)
               Assert.True(Obj(0).IsFree)
               Assert.Equal(-1, ObjectManager.Selection.ObjectIndex)
               Assert.Equal(0, form.mapObjectsList.Items.Count)
           End Sub)
        ' The minimap redraws on a timer, so the test waits before reading the picture.
        Wait(500)
        ' The minimap shows water there too.
        Ui(Sub() Assert.Equal(155, CType(form.PictureBox1.Image, Bitmap).GetPixel(40, 70).G))
    End Sub

    <Fact>
    Public Sub PlacedScriptObjectsGetTheirRecordBesideTheSceneryAndFollowersTheirClassTypeAndOwnSlot()
        Fresh()
        Ui(Sub()
               ' No players, and a cell value set at (40, 50) before the private PlaceObjects is
               ' called through reflection.
               TextureLoader.Generator.PlayerCount = 0
               TextureLoader.Generator.Cells(40, 50) = 10
               GetType(MapGenerator).GetMethod("PlaceObjects", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(TextureLoader.Generator, New Object() {3, 2, 4, 1, 10, 0, 40, 50, 40, 50})
               Assert.Equal(9, Obj(0).ModelType)
               With Obj(1)
                   Assert.False(.IsFree)
                   Assert.Equal(ObjectManager.E_ObjectClass.OT_Scenery, .ObjectClass)
                   Assert.Equal(4, .ModelType)
                   ' The scenery is placed beside the first object and takes its position, with an
                   ' angle of 30.
                   Assert.Equal(Obj(0).PosX, .PosX)
                   Assert.Equal(Obj(0).PosZ, .PosZ)
                   Assert.Equal(30.0F, .Angle)
               End With
               ' PlaceObject takes a cell, a class, a type and a last value; it is private, so
               ' reflection calls it too.
               Dim placeObject As MethodInfo = GetType(MapGenerator).GetMethod("PlaceObject", BindingFlags.Instance Or BindingFlags.NonPublic)
               placeObject.Invoke(TextureLoader.Generator, New Object() {20, 30, ObjectManager.E_ObjectClass.OT_Followers, ObjectManager.E_FollowerTypes.Shaman, 1})
               Assert.Equal(ObjectManager.E_ObjectClass.OT_Followers, Obj(2).ObjectClass)
               Assert.Equal(CInt(ObjectManager.E_FollowerTypes.Shaman), Obj(2).ModelType)

               ' After a clear, each follower takes a freed slot of its own and keeps it.
               ObjectManager.ClearAllObjects()
               placeObject.Invoke(TextureLoader.Generator, New Object() {20, 30, ObjectManager.E_ObjectClass.OT_Followers, ObjectManager.E_FollowerTypes.Brave, 1})
               placeObject.Invoke(TextureLoader.Generator, New Object() {21, 30, ObjectManager.E_ObjectClass.OT_Followers, ObjectManager.E_FollowerTypes.Warrior, 1})
               ' The brave and the warrior each take a freed slot, 0 and 1, and neither overwrites
               ' the other.
               Assert.False(Obj(0).IsFree)
               Assert.Equal(CInt(ObjectManager.E_FollowerTypes.Brave), Obj(0).ModelType)
               Assert.False(Obj(1).IsFree)
               Assert.Equal(CInt(ObjectManager.E_FollowerTypes.Warrior), Obj(1).ModelType)
           End Sub)
    End Sub

    <Fact>
    Public Sub EnumEntriesAreSortedByValueAndFailOnSharedValues()
        Dim entries As SortedList(Of Integer, String) = ObjectManager.GetEnumEntries(Of ObjectManager.E_ObjectClass)()
        ' The keys come out in value order, with no 9.
        Assert.Equal({0, 1, 2, 3, 4, 5, 6, 7, 8, 10, 11}, entries.Keys.ToArray())
        Assert.Equal("OT_Internal", entries(10))
        ' A type that is not an enum gives an empty list, while the shared values of Twins give
        ' Nothing.
        Assert.Empty(ObjectManager.GetEnumEntries(Of Integer)())
        Assert.Null(ObjectManager.GetEnumEntries(Of Twins)())
    End Sub

    <Fact>
    Public Sub SnapToLandSetsOnlyObjectsInItsRegionOnTheGroundAndWrapMovesOneStepAroundTheGrid()
        Fresh()
        Spawn(6, 5, 0, 100, 100)
        Spawn(6, 5, 0, 400, 400)
        Ui(Sub()
               Obj(0).Mesh.SetPosition(500, 99, 500)
               Obj(1).Mesh.SetPosition(530, 99, 500)
               ' Only the first mesh lies inside the region that ends at 519; the second, at x
               ' 530, keeps its height of 99.
               ObjectManager.SnapToLand(0, 0, 519, 519)
               Assert.Equal(GameWorld.Land.GetHeight(500, 500), Obj(0).Mesh.GetPosition().y)
               Assert.Equal(99.0F, Obj(1).Mesh.GetPosition().y)
               ' With -1 as the end, the region covers the whole land, so the second mesh is set
               ' on the ground as well.
               ObjectManager.SnapToLand(0, 0, -1, -1)
               Assert.Equal(GameWorld.Land.GetHeight(530, 500), Obj(1).Mesh.GetPosition().y)

               Obj(0).Mesh.SetPosition(4064, 0, 32)
               Obj(1).Mesh.SetPosition(64, 0, 640)
               ' Each x moves up by 32, and a position at either end of the grid comes round to
               ' the other end. The first mesh's x goes from 4064 to 32 and its z from 32 to 4064.
               ObjectManager.WrapObjectsOnGrid(1, 2)
               Assert.Equal(32.0F, Obj(0).Mesh.GetPosition().x)
               Assert.Equal(4064.0F, Obj(0).Mesh.GetPosition().z)
               Assert.Equal(96.0F, Obj(1).Mesh.GetPosition().x)
           End Sub)
    End Sub

End Class
