Imports Pop3Editor.ObjectManager

''' <summary>
''' The File menu's New, and the level file that Save and Open write and read. The Save and Open
''' dialogs are modal, so those steps call the GameWorld Subs their handlers call.
''' </summary>
Public Class LevelFileTests

    ''' <summary>
    ''' Places one object as a click in the 3D view does and returns its slot.
    ''' </summary>
    Private Shared Function Spawn(ByVal record As GameWorld.ObjectRecord, ByVal x As Integer, ByVal z As Integer) As Integer
        If record.Occupants Is Nothing Then ReDim record.Occupants(9)
        Return ObjectManager.SpawnObject(record, x, z)
    End Function

    ''' <summary>
    ''' One line per object that is not free: what it is, where its mesh stands and what it holds.
    ''' </summary>
    Private Shared Function Level() As String()
        Return Enumerable.Range(0, ObjectManager.LastObjectIndex + 1).Where(Function(k) Not GameWorld.Objects(k).IsFree).Select(
            Function(k)
                Dim o As GameWorld.ObjectRecord = GameWorld.Objects(k)
                Dim p As MTV3D65.TV_3DVECTOR = o.Mesh.GetPosition()
                Return String.Join(" ", k, o.ObjectClass, o.ModelType, o.Owner, o.Angle, p.x, p.y, p.z, o.GeneralKind, o.GeneralParamA, o.GeneralParamB, o.GeneralParamC,
                                   o.GeneralParamD, o.GeneralParamE, o.GeneralFlagA, o.GeneralFlagB, o.SpellParamA, o.SpellParamB, o.SpellParamC, o.SpellParamD,
                                   o.SpellParamE, If(o.Occupants Is Nothing, "", String.Join(",", o.Occupants)))
            End Function).ToArray()
    End Function

    <Fact>
    Public Sub SavedLevelOpensAgainWithTheSameGridAndObjectsOfEveryClass()
        Dim form As fmain = Editor.Form
        Dim path As String = IO.Path.GetTempFileName()
        Dim again As String = IO.Path.GetTempFileName()
        Ui(Sub()
               form.newMenuItem.PerformClick()
               GameWorld.HeightDifference(3, 120, 42)
               GameWorld.HeightDifference(127, 0, -7)
               GameWorld.HeightDifference(64, 64, 300)
               Spawn(New GameWorld.ObjectRecord With {.ObjectClass = E_ObjectClass.OT_Scenery, .ModelType = 1, .Angle = 100}, 10, 20)
               Spawn(New GameWorld.ObjectRecord With {.ObjectClass = E_ObjectClass.OT_Followers, .ModelType = E_FollowerTypes.Brave, .Owner = 3}, 30, 40)
               Spawn(New GameWorld.ObjectRecord With {.ObjectClass = E_ObjectClass.OT_Buildings, .ModelType = E_BuildingTypes.Temple, .Owner = 2, .Angle = 3}, 50, 60)
               Spawn(New GameWorld.ObjectRecord With {.ObjectClass = E_ObjectClass.OT_General, .ModelType = 6, .GeneralKind = 4, .GeneralParamA = 5, .GeneralParamB = 250,
                     .GeneralParamC = 60000, .GeneralParamD = 1234, .GeneralParamE = -70000, .GeneralFlagA = True, .Occupants = {1, 0, 2, 0, 0, 0, 0, 0, 0, 5}}, 70, 80)
               Spawn(New GameWorld.ObjectRecord With {.ObjectClass = E_ObjectClass.OT_General, .ModelType = 2, .SpellParamA = 1, .SpellParamB = -2, .SpellParamC = 100000,
                     .SpellParamD = 4, .SpellParamE = Integer.MaxValue}, 90, 100)
               Spawn(New GameWorld.ObjectRecord With {.ObjectClass = E_ObjectClass.OT_Effect, .ModelType = E_EffectTypes.Volcano}, 110, 120)
               Spawn(New GameWorld.ObjectRecord With {.ObjectClass = E_ObjectClass.OT_Vehicle, .ModelType = E_VehicleTypes.Balloon, .Angle = 45}, 130, 140)
               GameWorld.SaveMapData(path)
           End Sub)
        Dim grid As Short(,) = Ui(Function() CType(GameWorld.HeightMap.Clone(), Short(,)))
        Dim saved() As String = Ui(Function() Level())

        Ui(Sub()
               form.newMenuItem.PerformClick()
               ' A row selected before Open, on the General tab: the file's objects take the level's place.
               Spawn(New GameWorld.ObjectRecord With {.ObjectClass = E_ObjectClass.OT_Scenery, .ModelType = 2}, 1, 1)
               form.MainTabControl.SelectedTab = form.SecondTabPage
               form.DetailTabControl.SelectedTab = form.HeaderTabPage
               form.mapObjectsList.SelectedIndex = 0
               GameWorld.LoadBedFile(path)
               Assert.Equal(-1, ObjectManager.Selection.ObjectIndex)
           End Sub)
        Assert.Equal(saved, Ui(Function() Level()))
        Assert.Equal(grid, Ui(Function() GameWorld.HeightMap))
        Ui(Sub()
               Assert.Equal(GameWorld.BaseHeights(64, 64) + 59.4F, GameWorld.Land.GetHeight(64 * 32, 64 * 32), 3)
               ' Scenery, follower and building are listed; the others have no row.
               Assert.Equal(3, form.mapObjectsList.Items.Count)
               GameWorld.SaveMapData(again)
               form.newMenuItem.PerformClick()
           End Sub)
        Dim data() As Byte = IO.File.ReadAllBytes(path)
        Assert.Equal(data, IO.File.ReadAllBytes(again))
        ' The grid, then 55-byte records in slot order: type, class, owner, cells, angle at 33.
        Assert.Equal(128 * 128 * 2 + 7 * 55, data.Length)
        Dim record As Func(Of Integer, Byte()) = Function(n) data.Skip(32768 + n * 55).Take(55).ToArray()
        Assert.Equal(New Byte() {1, 5, 255, 10, 0, 20, 0}, record(0).Take(7))
        Assert.Equal(100, BitConverter.ToInt16(record(0), 33))
        Assert.Equal(New Byte() {2, 1, 3, 30, 0, 40, 0}, record(1).Take(7))
        Assert.Equal(New Byte() {5, 2, 2, 50, 0, 60, 0}, record(2).Take(7))
        Assert.Equal(New Byte() {6, 6, 255, 70, 0, 80, 0, 4, 5, 250}, record(3).Take(10))
        Assert.Equal(2, BitConverter.ToInt16(record(3), 39))
        Assert.Equal(100000, BitConverter.ToInt32(record(4), 15))
        IO.File.Delete(path)
        IO.File.Delete(again)
    End Sub

    <Fact>
    Public Sub NewFlattensTheLandAndEmptiesTheObjectTableListAndSelection()
        Dim form As fmain = Editor.Form
        Ui(Sub()
               GameWorld.HeightDifference(5, 6, 50)
               Spawn(New GameWorld.ObjectRecord With {.ObjectClass = E_ObjectClass.OT_Scenery, .ModelType = 1}, 2, 2)
               Dim shaman As Integer = Spawn(New GameWorld.ObjectRecord With {.ObjectClass = E_ObjectClass.OT_Followers, .ModelType = E_FollowerTypes.Shaman, .Owner = 1}, 12, 13)
               Dim mesh As MTV3D65.TVMesh = GameWorld.Objects(shaman).Mesh
               ' The object list and its Delete button, on the General tab.
               form.MainTabControl.SelectedTab = form.SecondTabPage
               form.DetailTabControl.SelectedTab = form.HeaderTabPage
               form.mapObjectsList.SelectedIndex = 1
               form.newMenuItem.PerformClick()
               Assert.Empty(form.mapObjectsList.Items)
               Assert.Equal(-1, ObjectManager.Selection.ObjectIndex)
               Assert.False(mesh.IsEnabled())
               form.DeleteItemButton.PerformClick()
               Assert.Equal(0, ObjectManager.LastObjectIndex)
               Assert.Single(GameWorld.Objects)
               Assert.True(GameWorld.Objects(0).IsFree)
               Assert.True(Enumerable.Range(0, 128 * 128).All(Function(i) GameWorld.HeightMap(i \ 128, i Mod 128) = 0))
               Assert.Equal(GameWorld.BaseHeights(5, 6) - 0.6F, GameWorld.Land.GetHeight(5 * 32, 6 * 32), 3)
               ' The next object takes slot 0 and its row selects and deletes it.
               Assert.Equal(0, Spawn(New GameWorld.ObjectRecord With {.ObjectClass = E_ObjectClass.OT_Scenery, .ModelType = 2}, 1, 1))
               form.mapObjectsList.SelectedIndex = 0
               form.DeleteItemButton.PerformClick()
               Assert.True(GameWorld.Objects(0).IsFree)
               form.newMenuItem.PerformClick()
           End Sub)
    End Sub

    <Fact>
    Public Sub CancelInTheSaveOrScriptDialogChangesNothing()
        Dim form As fmain = Editor.Form
        ' An empty folder: Mono's dialog can deadlock when it is closed while it draws image thumbnails.
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Dim path As String = IO.Path.Combine(folder, "level.dat")
        ' As after a Save to that file.
        Ui(Sub() form.SaveDialog.FileName = path)
        Answered(Sub() form.SaveMenuItem.PerformClick())
        Assert.False(IO.File.Exists(path))
        ' The script button shares the Open dialog: after File > Open picked a level, a cancel keeps the script.
        Dim script As Reflection.FieldInfo = GetType(fmain).GetField("_scriptSource", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
        IO.File.WriteAllText(path, "level")
        Ui(Sub()
               form.MainTabControl.SelectedTab = form.TabPage1
               form.OpenDialog.FileName = path
               script.SetValue(form, "script")
           End Sub)
        Answered(Sub() form.Button6.PerformClick())
        Assert.Equal("script", Ui(Function() script.GetValue(form)))
        IO.File.Delete(path)
        IO.Directory.Delete(folder)
    End Sub

    <Fact>
    Public Sub FileThatIsNoLevelIsReportedAndChangesNothing()
        Dim form As fmain = Editor.Form
        ' An empty folder, as in the Cancel test.
        Dim folder As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
        Dim path As String = IO.Path.Combine(folder, "level.dat")
        For Each size As Integer In {100, 128 * 128 * 2 + 54}
            Dim data() As Byte = Enumerable.Repeat(CByte(7), size).ToArray()
            IO.File.WriteAllBytes(path, data)
            Ui(Sub()
                   form.OpenDialog.InitialDirectory = folder
                   form.newMenuItem.PerformClick()
                   GameWorld.HeightDifference(7, 8, 20)
                   Spawn(New GameWorld.ObjectRecord With {.ObjectClass = E_ObjectClass.OT_Scenery, .ModelType = 3}, 4, 4)
               End Sub)
            ' File > Open, and the file picked in its dialog: the file itself stays as it was too.
            Chosen(Sub() form.OpenMenuItem.PerformClick(), form.OpenDialog, path)
            Assert.Equal(data, IO.File.ReadAllBytes(path))
            Ui(Sub()
                   Assert.True(My.Forms.frmError.Visible)
                   Assert.Contains(path, My.Forms.frmError.ErrorDetails.Text)
                   My.Forms.frmError.Visible = False
                   Assert.Equal(20S, GameWorld.HeightMap(7, 8))
                   Assert.False(GameWorld.Objects(0).IsFree)
               End Sub)
        Next
        Ui(Sub() form.newMenuItem.PerformClick())
        IO.File.Delete(path)
        IO.Directory.Delete(folder)
    End Sub

End Class
